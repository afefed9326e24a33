/*
 * Holds a size-tolerance check: a pass flag, the measured size, the smallest and largest local
 * size, the upper and lower limits, every local size measured, and the feature id. Each scalar
 * member is JsonRequired, so input missing any of them fails to deserialize. LocalSizes starts
 * empty, is left empty by a JSON null, and is written even when it has no items. Nothing here
 * checks MinLocalSize against MaxLocalSize or LowerLimit against UpperLimit, and InTolerance is
 * stored as given rather than worked out from the limits.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;
#region Type definition
[JsonObject]
public class SdcASMESizeToleranceResult : ISdcASMESizeToleranceResult, ISdcSerializable, ICloneable
{
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.result:ASMESizeToleranceResult-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "ASMESizeToleranceResult";
    public SdcASMESizeToleranceResult()
    {
    }

    /// <summary>
    /// Every member is a value type or a list of doubles, and ToList copies the doubles themselves.
    /// As a result, the clone shares no mutable state with the source, and changing one copy's
    /// LocalSizes leaves the other unchanged.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcASMESizeToleranceResult
        {
            InTolerance = this.InTolerance,
            MeasuredSize = this.MeasuredSize,
            MaxLocalSize = this.MaxLocalSize,
            MinLocalSize = this.MinLocalSize,
            UpperLimit = this.UpperLimit,
            LowerLimit = this.LowerLimit,
            LocalSizes = this.LocalSizes.ToList(),
            FeatureId = this.FeatureId,
        };
    }
    #region Fields
    /// <summary>
    /// GENERATION NOTE - SdcASMESizeToleranceResult.InTolerance
    /// </summary>
    [JsonProperty("inTolerance")]
    [JsonRequired]
    public bool InTolerance { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMESizeToleranceResult.MeasuredSize
    /// </summary>
    [JsonProperty("measuredSize")]
    [JsonRequired]
    public double MeasuredSize { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMESizeToleranceResult.MaxLocalSize
    /// </summary>
    [JsonProperty("maxLocalSize")]
    [JsonRequired]
    public double MaxLocalSize { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMESizeToleranceResult.MinLocalSize
    /// </summary>
    [JsonProperty("minLocalSize")]
    [JsonRequired]
    public double MinLocalSize { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMESizeToleranceResult.UpperLimit
    /// </summary>
    [JsonProperty("upperLimit")]
    [JsonRequired]
    public double UpperLimit { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMESizeToleranceResult.LowerLimit
    /// </summary>
    [JsonProperty("lowerLimit")]
    [JsonRequired]
    public double LowerLimit { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMESizeToleranceResult.LocalSizes
    /// </summary>
    [JsonProperty("localSizes", NullValueHandling = NullValueHandling.Ignore)]
    public List<double> LocalSizes { get; set; } = new List<double>();
    /// <summary>
    /// GENERATION NOTE - SdcASMESizeToleranceResult.FeatureId
    /// Duplicate of parent feature id.
    /// </summary>
    [JsonProperty("featureId")]
    [JsonRequired]
    public ulong FeatureId { get; set; }
    #endregion Fields
    /// <summary>
    /// Ignored by JSON and getter-only, so it always reports SdcStaticJsonType and never appears in
    /// the body.
    /// </summary>
    [JsonIgnore]
    public string SdcJsonType
    {
        get => SdcStaticJsonType;
    }
}
#endregion Type definition
