using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;

#nullable enable

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{

  /// <summary>
  /// Result for one feature under an ISO geometric tolerance. The transform, associated feature and
  /// sub-feature list are optional and omitted when null. SubFeatureResults is get-only and
  /// nullable, so Json.NET can only add items when the implementation creates the list. The
  /// numbers, the math type and the three ids must always be present.
  /// </summary>
  [JsonObject]
  public interface ISdcISOFeatureResult : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Is the feature in tolerance.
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
    /// Transform from measured to nominal coordinates.
    /// </summary>
    [JsonProperty( "measuredToNominalTransform", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcMatrix4? MeasuredToNominalTransform { get; set; }

    /// <summary>
    /// The characteristic feature the tolerance was applied to.
    /// </summary>
    [JsonProperty( "associatedFeature", NullValueHandling = NullValueHandling.Ignore )]
    public ISdcFeature? AssociatedFeature { get; set; }

    /// <summary>
    /// Each of the sub-feature results.
    /// </summary>
    [JsonProperty( "subFeatureResults", NullValueHandling = NullValueHandling.Ignore )]
    public List<ISdcISOFeatureElementResult>? SubFeatureResults { get; }

    /// <summary>
    /// The Math type used for determining data reduction. e.g. Least squares.
    /// </summary>
    [JsonProperty( "drfMinimizationMathType" )]
    [JsonRequired]
    public ISdcMathType DrfMinimizationMathType { get; set; }

    /// <summary>
    /// Feature Result Id
    /// </summary>
    [JsonProperty( "featureId" )]
    [JsonRequired]
    public ulong FeatureId { get; set; }

    /// <summary>
    /// Tolerance Result Id
    /// </summary>
    [JsonProperty( "toleranceId" )]
    [JsonRequired]
    public ulong ToleranceId { get; set; }

    /// <summary>
    /// Statistics Id
    /// </summary>
    [JsonProperty( "statisticsId" )]
    [JsonRequired]
    public ulong StatisticsId { get; set; }
  }

}
