/*
 * JSON model of an offset function with two required numbers, offset and multiplier, tagged with a
 * fixed versioned type string; Clone copies both values into a new instance.
 */
using Newtonsoft.Json;

// ReSharper disable once CheckNamespace // allow subordinate namespaces for hierarchical type vocabularies
namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[JsonObject]
public class SdcFunctionOffset : ISdcFunctionOffset
{
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.uq:FunctionOffset-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "FunctionOffset";
    public SdcFunctionOffset()
    {
    }
    public virtual object Clone()
    {
        return new SdcFunctionOffset()
        {
            Offset = this.Offset,
            Multiplier = this.Multiplier,
        };
    }
    /// <summary>
    /// JsonRequired makes Newtonsoft deserialization fail when this property is absent from the
    /// input.
    /// </summary>
    [JsonProperty("offset")]
    [JsonRequired] public double Offset { get; set; }
    [JsonProperty("multiplier")]
    [JsonRequired] public double Multiplier { get; set; }
    [JsonIgnore] public string SdcJsonType { get { return SdcStaticJsonType; } }
}
