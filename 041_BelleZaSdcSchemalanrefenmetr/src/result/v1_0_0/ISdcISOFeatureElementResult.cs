using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;

#nullable enable

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
  /// <summary>
  /// Result for one element of a feature. Besides the measured value and effective tolerance, the
  /// math type and three ids are required. The three reconstructed features are nullable and are
  /// dropped from the output when null, and the manifold is only set for a circular-pattern
  /// boundary, so consumers must handle each one missing.
  /// </summary>
  [JsonObject]
  public interface ISdcISOFeatureElementResult : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Is the feature element in tolerance.
    /// </summary>
    [JsonProperty( "inTolerance" )]
    [JsonRequired]
    public bool InTolerance { get; set; }

    /// <summary>
    /// The measured value.
    /// </summary>
    [JsonProperty( "measuredValue" )]
    [JsonRequired]
    public double MeasuredValue { get; set; }

    /// <summary>
    /// The effective tolerance between min and max.
    /// </summary>
    [JsonProperty( "effectiveToleranceIncludingBonus" )]
    [JsonRequired]
    public double EffectiveToleranceIncludingBonus { get; set; }

    /// <summary>
    /// Reconstructed feature element.
    /// </summary>
    [JsonProperty( "elementFeature", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcFeature? ElementFeature { get; set; }

    /// <summary>
    /// Reconstructed middle tolerance zone feature element.
    /// </summary>
    [JsonProperty( "toleranceMidZone", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcFeature? ToleranceMidZone { get; set; }

    /// <summary>
    /// Manifold feature. Only available if boundary is a circular pattern.
    /// </summary>
    [JsonProperty( "elementFeatureContainingManifold", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcFeature? ElementFeatureContainingManifold { get; set; }

    /// <summary>
    /// The Math type used for determining data reduction. e.g. Least squares.
    /// </summary>
    [JsonProperty( "drfMinimizationMathType" )]
    [JsonRequired]
    public ISdcMathType DrfMinimizationMathType { get; set; }

    /// <summary>
    /// Id of the feature used for the geometric tolerance.
    /// </summary>
    [JsonProperty( "featureId" )]
    [JsonRequired]
    public ulong FeatureId { get; set; }

    /// <summary>
    /// Id of the geometric tolerance.
    /// </summary>
    [JsonProperty( "toleranceId" )]
    [JsonRequired]
    public ulong ToleranceId { get; set; }

    /// <summary>
    /// Id of the statistics.
    /// </summary>
    [JsonProperty( "statisticsId" )]
    [JsonRequired]
    public ulong StatisticsId { get; set; }
  }

}
