using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;

#nullable enable

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{

  /// <summary>
  /// Distance result from one considered feature to a measured datum. ConsideredFeatureId never
  /// refers to a datum; the datum is identified by DatumFeatureId and carried in full by
  /// DatumFeature, which is required. MinMeasuredValue and MaxMeasuredValue are the extremes of
  /// MeasuredValues; for example, values of 4.98, 5.01 and 5.03 give a minimum of 4.98 and a
  /// maximum of 5.03. Those two are required even when the list itself is omitted because it is
  /// null. The measured point list is nullable and get-only.
  /// </summary>
  [JsonObject]
  public interface ISdcPlusMinusDistanceToleranceFeatureResult : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Plus Minus Distance Tolerance Result Id
    /// </summary>
    [JsonProperty( "toleranceId" )]
    [JsonRequired]
    public ulong ToleranceId { get; set; }

    /// <summary>
    /// Are all the features in tolerance.
    /// </summary>
    [JsonProperty( "inTolerance" )]
    [JsonRequired]
    public bool InTolerance { get; set; }

    /// <summary>
    /// The resulting single measured value if not nominal being satisfied.
    /// </summary>
    [JsonProperty( "measuredValues", NullValueHandling = NullValueHandling.Ignore )]
    public List<double> MeasuredValues { get; }

    /// <summary>
    /// The resulting min measured value out of measured values.
    /// </summary>
    [JsonProperty( "minMeasuredValue" )]
    [JsonRequired]
    public double MinMeasuredValue { get; set; }

    /// <summary>
    /// The resulting max measured value out of measured values.
    /// </summary>
    [JsonProperty( "maxMeasuredValue" )]
    [JsonRequired]
    public double MaxMeasuredValue { get; set; }

    /// <summary>
    /// Tolerance nominal value.
    /// </summary>
    [JsonProperty( "nominal" )]
    [JsonRequired]
    public double Nominal { get; set; }

    /// <summary>
    /// Tolerance upper limit.
    /// </summary>
    [JsonProperty( "upperLimit" )]
    [JsonRequired]
    public double UpperLimit { get; set; }


    /// <summary>
    /// Tolerance lower limit.
    /// </summary>
    [JsonProperty( "lowerLimit" )]
    [JsonRequired]
    public double LowerLimit { get; set; }

    /// <summary>
    /// Feature used to apply the distance tolerance from. Will not be a datum.
    /// </summary>
    [JsonProperty( "consideredFeatureId" )]
    [JsonRequired]
    public ulong ConsideredFeatureId { get; set; }

    /// <summary>
    /// The measured datum used to apply tolerance to consiredered features.
    /// </summary>
    [JsonProperty( "datumFeatureId" )]
    [JsonRequired]
    public ulong DatumFeatureId { get; set; }

    /// <summary>
    /// The measured datum feature for a tolerance.
    /// </summary>
    [JsonProperty( "datumFeature" )]
    [JsonRequired]
    public ISdcFeature DatumFeature { get; set; }

    /// <summary>
    /// The measured points considered by the evaluation algorithm.
    /// </summary>
    [JsonProperty( "consideredFeatureMeasuredPoints", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcVector3>? ConsideredFeatureMeasuredPoints { get; }

  }

}
