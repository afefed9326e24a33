/*
 * JSON model of a tangent function with a single required multiplier, identified in serialized
 * form by a fixed versioned type string; Clone makes an independent copy.
 */
using Newtonsoft.Json;

// ReSharper disable once CheckNamespace // allow subordinate namespaces for hierarchical type vocabularies
namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[JsonObject]
public class SdcFunctionTangent : ISdcFunctionTangent
{
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.uq:FunctionTangent-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "FunctionTangent";
    public SdcFunctionTangent()
    {
    }
    public virtual object Clone()
    {
        return new SdcFunctionTangent()
        {
            Multiplier = this.Multiplier,
        };
    }
    /// <summary>
    /// Deserialization fails when "multiplier" is missing, because of JsonRequired.
    /// </summary>
    [JsonProperty("multiplier")]
    [JsonRequired] public double Multiplier { get; set; }
    [JsonIgnore] public string SdcJsonType { get { return SdcStaticJsonType; } }
}
