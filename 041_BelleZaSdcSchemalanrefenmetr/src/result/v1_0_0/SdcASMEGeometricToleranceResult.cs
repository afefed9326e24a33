using System;
using System.Collections.Generic;
using System.Linq;

using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;
#region Type definition
/// <summary>
/// Holds one geometric tolerance outcome; the required flags make deserialization fail when
/// inTolerance, clearance or toleranceId is absent.
/// </summary>
[JsonObject]
public class SdcASMEGeometricToleranceResult : ISdcASMEGeometricToleranceResult, ISdcSerializable, ICloneable
{
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.result:ASMEGeometricToleranceResult-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "ASMEGeometricToleranceResult";
    public SdcASMEGeometricToleranceResult()
    {
    }

    /// <summary>
    /// The lists are copied shallowly: the new lists share the same element objects. Throws if
    /// either list was set to null.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcASMEGeometricToleranceResult
        {
            InTolerance = this.InTolerance,
            Clearance = this.Clearance,
            FeatureResults = this.FeatureResults.ToList(),
            DatumResults = this.DatumResults.ToList(),
            ToleranceId = this.ToleranceId,
        };
    }
    #region Fields
    /// <summary>
    /// GENERATION NOTE - SdcASMEGeometricToleranceResult.InTolerance
    /// </summary>
    [JsonProperty("inTolerance")]
    [JsonRequired]
    public bool InTolerance { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMEGeometricToleranceResult.Clearance
    /// </summary>
    [JsonProperty("clearance")]
    [JsonRequired]
    public double Clearance { get; set; }
    /// <summary>
    /// GENERATION NOTE - SdcASMEGeometricToleranceResult.FeatureResults
    /// </summary>
    [JsonProperty("featureResults", NullValueHandling = NullValueHandling.Ignore)]
    public List<ISdcASMEFeatureResult> FeatureResults { get; set; } = new List<ISdcASMEFeatureResult>();
    /// <summary>
    /// GENERATION NOTE - SdcASMEGeometricToleranceResult.DatumResults
    /// </summary>
    [JsonProperty("datumResults", NullValueHandling = NullValueHandling.Ignore)]
    public List<ISdcASMEDatumResult> DatumResults { get; set; } = new List<ISdcASMEDatumResult>();
    /// <summary>
    /// GENERATION NOTE - SdcASMEGeometricToleranceResult.ToleranceId
    /// </summary>
    [JsonProperty("toleranceId")]
    [JsonRequired]
    public ulong ToleranceId { get; set; }
    #endregion Fields
    [JsonIgnore]
    public string SdcJsonType
    {
        get => SdcStaticJsonType;
    }
}
#endregion Type definition
