using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

#nullable enable

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{

  /// <summary>
  /// Distance tolerance result across its features. The minimum and maximum summarize
  /// MeasuredValues and are required even when that list is omitted as null. Unlike the angle
  /// result, there are no limits or nominal at this level; those are carried by each feature
  /// result.
  /// </summary>
  [JsonObject]
  public interface ISdcPlusMinusDistanceToleranceResult : ISdcSerializable, ICloneable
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
    /// The single measured value if not nominal being satisfied.
    /// </summary>
    [JsonProperty( "measuredValues", NullValueHandling = NullValueHandling.Ignore )]
    public List<double> MeasuredValues { get; }

    /// <summary>
    /// The min measured value out of measured values.
    /// </summary>
    [JsonProperty( "minMeasuredValue" )]
    [JsonRequired]
    public double MinMeasuredValue { get; set; }

    /// <summary>
    /// The max measured value out of measured values.
    /// </summary>
    [JsonProperty( "maxMeasuredValue" )]
    [JsonRequired]
    public double MaxMeasuredValue { get; set; }

    /// <summary>
    /// The resulting features.
    /// </summary>
    [JsonProperty( "featureDistanceResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcPlusMinusDistanceToleranceFeatureResult> FeatureDistanceResults { get; }

  }

}
