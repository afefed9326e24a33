using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

#nullable enable

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{

  /// <summary>
  /// Angle tolerance result across its features. The limits and nominal are required.
  /// MeasuredValues and FeatureAngleResults are get-only and omitted when null, so an empty result
  /// set may show up as a missing key.
  /// </summary>
  [JsonObject]
  public interface ISdcPlusMinusAngleToleranceResult : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Plus Minus Angle Tolerance Result Id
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
    /// The tolerance upper limit angle.
    /// </summary>
    [JsonProperty( "upperLimit" )]
    [JsonRequired]
    public double UpperLimit { get; set; }

    /// <summary>
    /// The tolerance lower limit angle.
    /// </summary>
    [JsonProperty( "lowerLimit" )]
    [JsonRequired]
    public double LowerLimit { get; set; }

    /// <summary>
    /// The tolerance nominal angle.
    /// </summary>
    [JsonProperty( "nominal" )]
    [JsonRequired]
    public double Nominal { get; set; }

    /// <summary>
    /// The single measured values if not nominal being satisfied.
    /// </summary>
    [JsonProperty( "measuredValues", NullValueHandling = NullValueHandling.Ignore )]
    public List<double> MeasuredValues { get; }

    /// <summary>
    /// The resulting features.
    /// </summary>
    [JsonProperty( "featureAngleResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcPlusMinusAngleToleranceFeatureResult> FeatureAngleResults { get; }
  }

}
