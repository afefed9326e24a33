using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;

#nullable enable

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
  /// <summary>
  /// Angle result between two features for one tolerance. Every member is required, including both
  /// feature results, so both features must be resolved before this can be serialized.
  /// MeasuredValue should lie between LowerLimit and UpperLimit when InTolerance is set.
  /// </summary>
  [JsonObject]
  public interface ISdcPlusMinusAngleToleranceFeatureResult : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Plus Minus Angle Tolerance Result Id
    /// </summary>
    [JsonProperty( "toleranceId" )]
    [JsonRequired]
    public ulong ToleranceId { get; set; }

    /// <summary>
    /// Is the tolerance in tolerance.
    /// </summary>
    [JsonProperty( "inTolerance" )]
    [JsonRequired]
    public bool InTolerance { get; set; }

    /// <summary>
    /// The nominal value.
    /// </summary>
    [JsonProperty( "nominal" )]
    [JsonRequired]
    public double Nominal { get; set; }

    /// <summary>
    /// The tolerance's upper limit.
    /// </summary>
    [JsonProperty( "upperLimit" )]
    [JsonRequired]
    public double UpperLimit { get; set; }

    /// <summary>
    /// The tolerance's lower limit.
    /// </summary>
    [JsonProperty( "lowerLimit" )]
    [JsonRequired]
    public double LowerLimit { get; set; }

    /// <summary>
    /// The single measured value if not nominal being satisfied.
    /// </summary>
    [JsonProperty( "measuredValue" )]
    [JsonRequired]
    public double MeasuredValue { get; set; }

    /// <summary>
    /// Tolerance feature 1
    /// </summary>
    [JsonProperty( "feature1Id" )]
    [JsonRequired]
    public ulong Feature1Id { get; set; }

    /// <summary>
    /// Tolerance feature 2
    /// </summary>
    [JsonProperty( "feature2Id" )]
    [JsonRequired]
    public ulong Feature2Id { get; set; }

    /// <summary>
    /// The resulting feature 1.
    /// </summary>
    [JsonProperty( "feature1Result" )]
    [JsonRequired]
    public ISdcFeature Feature1Result { get; set; }

    /// <summary>
    /// The resulting feature 2.
    /// </summary>
    [JsonProperty( "feature2Result" )]
    [JsonRequired]
    public ISdcFeature Feature2Result { get; set; }
  }

}
