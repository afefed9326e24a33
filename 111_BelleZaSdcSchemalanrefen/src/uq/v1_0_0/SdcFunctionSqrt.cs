/*
 * JSON model of a square-root function carrying one required multiplier and a fixed versioned type
 * string; Clone returns a new instance with the same multiplier.
 */
using Newtonsoft.Json;

// ReSharper disable once CheckNamespace // allow subordinate namespaces for hierarchical type vocabularies
namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[JsonObject]
public class SdcFunctionSqrt : ISdcFunctionSqrt
{
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.uq:FunctionSqrt-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "FunctionSqrt";
    public SdcFunctionSqrt()
    {
    }
    public virtual object Clone()
    {
        return new SdcFunctionSqrt()
        {
            Multiplier = this.Multiplier,
        };
    }
    [JsonProperty("multiplier")]
    [JsonRequired] public double Multiplier { get; set; }
    /// <summary>
    /// Read-only tag taken from the constant and kept out of the JSON body by JsonIgnore.
    /// </summary>
    [JsonIgnore] public string SdcJsonType { get { return SdcStaticJsonType; } }
}
