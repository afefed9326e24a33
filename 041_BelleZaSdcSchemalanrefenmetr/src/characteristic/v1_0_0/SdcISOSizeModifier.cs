/*
 * Describes one ISO size modifier as a JSON object: a symbol with an optional length and optional
 * start and end points. Symbol, a non-nullable enum, is always written, while the other members
 * are omitted from the JSON when null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0 {

[JsonObject]
public class SdcISOSizeModifier : ISdcISOSizeModifier
{
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISOSizeModifier-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "ISOSizeModifier";

    public SdcISOSizeModifier() {
    }

    /// <summary>
    /// Symbol and Length are copied by value. Each point is cloned through ICloneable when it is
    /// set and left null otherwise.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcISOSizeModifier {
            Symbol = this.Symbol,
            Length = this.Length,
            StartPoint = this.StartPoint != null ? (ISdcVector3)((System.ICloneable)this.StartPoint).Clone() : default,
            EndPoint = this.EndPoint != null ? (ISdcVector3)((System.ICloneable)this.EndPoint).Clone() : default
        };
    }


    [JsonProperty("symbol", Required = Required.Default)]
    public SdcEnum_Symbol__SdcISOSizeModifier Symbol { get; set; }


    [JsonProperty("length", NullValueHandling = NullValueHandling.Ignore)]
    public double? Length { get; set; }


    [JsonProperty("startPoint", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcVector3? StartPoint { get; set; }


    [JsonProperty("endPoint", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcVector3? EndPoint { get; set; }

    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;

}

}
