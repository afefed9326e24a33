/*
 * Stores the outcome for one feature tolerance as a Newtonsoft.Json-mapped record: a pass flag,
 * the measured value and effective tolerance, an optional transform and resolved feature, nested
 * element results, two math types and three numeric ids. A property marked JsonRequired must be
 * present and non-null in incoming JSON, or deserialization throws. Optional properties are left
 * out of the output when null, and a null on input leaves the initializer value in place, so
 * SubFeatureResults stays a list. InTolerance is stored as supplied; nothing here derives it from
 * MeasuredValue or EffectiveToleranceIncludingBonus.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;
#region Type definition
/// <summary>
/// Results of a particular feature tolerance.
/// </summary>
[JsonObject]
public class SdcASMEFeatureResult : ISdcASMEFeatureResult, ISdcSerializable, ICloneable
{
    /// <summary>
    /// This is the tag that SdcJsonType returns for every instance: a namespace-style prefix, then
    /// SdcBareTypeName, then a 1.0.0 suffix that matches the v1_0_0 namespace.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.result:ASMEFeatureResult-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "ASMEFeatureResult";
    /// <summary>
    /// The constructor body is empty; the property initializers supply an empty list and two fresh
    /// SdcMathType objects, so Clone and serialization start from non-null values.
    /// </summary>
    public SdcASMEFeatureResult()
    {
    }

    public virtual object Clone()
    {
        // Scalars and ids are copied directly. The transform and resolved feature are cloned only
        // when they are non-null. SubFeatureResults becomes a new list that holds the same element
        // objects, so an edit to an element shows in both copies. Both math types are cloned with
        // no null check, so a null there makes Clone throw.
        return new SdcASMEFeatureResult
        {
            InTolerance = this.InTolerance,
            MeasuredValue = this.MeasuredValue,
            EffectiveToleranceIncludingBonus = this.EffectiveToleranceIncludingBonus,
            MeasuredToNominalTransform = this.MeasuredToNominalTransform != null ? (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcMatrix4)this.MeasuredToNominalTransform.Clone() : null,
            ResolvedFeature = this.ResolvedFeature != null ? (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)this.ResolvedFeature.Clone() : null,
            SubFeatureResults = this.SubFeatureResults.ToList(),
            FeatureMathType = (ISdcMathType)this.FeatureMathType.Clone(),
            DrfMinimizationMathType = (ISdcMathType)this.DrfMinimizationMathType.Clone(),
            FeatureId = this.FeatureId,
            ToleranceId = this.ToleranceId,
            StatisticsId = this.StatisticsId,
        };
    }
    #region Fields
    /// <summary>
    /// GENERATION NOTE - SdcASMEFeatureResult.InTolerance
    /// </summary>
    [JsonProperty("inTolerance")]
    [JsonRequired]
    public bool InTolerance { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMEFeatureResult.MeasuredValue
    /// </summary>
    [JsonProperty("measuredValue")]
    [JsonRequired]
    public double MeasuredValue { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMEFeatureResult.EffectiveToleranceIncludingBonus
    /// </summary>
    [JsonProperty("effectiveToleranceIncludingBonus")]
    [JsonRequired]
    public double EffectiveToleranceIncludingBonus { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMEFeatureResult.MeasuredToNominalTransform
    /// </summary>
    [JsonProperty("measuredToNominalTransform", NullValueHandling = NullValueHandling.Ignore)]
    public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcMatrix4? MeasuredToNominalTransform { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMEFeatureResult.ResolvedFeature
    /// </summary>
    [JsonProperty("resolvedFeature", NullValueHandling = NullValueHandling.Ignore)]
    public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature? ResolvedFeature { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMEFeatureResult.SubFeatureResults
    /// </summary>
    [JsonProperty("subFeatureResults", NullValueHandling = NullValueHandling.Ignore)]
    public List<ISdcASMEFeatureElementResult> SubFeatureResults { get; set; } = new List<ISdcASMEFeatureElementResult>();
    /// <summary>
    /// GENERATION NOTE - SdcASMEFeatureResult.FeatureMathType
    /// </summary>
    [JsonProperty("featureMathType")]
    [JsonRequired]
    public ISdcMathType FeatureMathType { get; set; } = new SdcMathType();
    /// <summary>
    /// GENERATION NOTE - SdcASMEFeatureResult.DrfMinimizationMathType
    /// </summary>
    [JsonProperty("drfMinimizationMathType")]
    [JsonRequired]
    public ISdcMathType DrfMinimizationMathType { get; set; } = new SdcMathType();
    /// <summary>
    /// GENERATION NOTE - SdcASMEFeatureResult.FeatureId
    /// </summary>
    [JsonProperty("featureId")]
    [JsonRequired]
    public ulong FeatureId { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMEFeatureResult.ToleranceId
    /// </summary>
    [JsonProperty("toleranceId")]
    [JsonRequired]
    public ulong ToleranceId { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMEFeatureResult.StatisticsId
    /// </summary>
    [JsonProperty("statisticsId")]
    [JsonRequired]
    public ulong StatisticsId { get; set; }
    #endregion Fields
    /// <summary>
    /// Read-only and ignored by JSON, so the tag never appears as a body property and
    /// deserialization cannot set it.
    /// </summary>
    [JsonIgnore]
    public string SdcJsonType
    {
        get => SdcStaticJsonType;
    }
}
#endregion Type definition
