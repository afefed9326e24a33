/*
 * Ties together a port connector node, a magazine and a component instance by reference,
 * serialized under "lanrefen.vm:PortPath-1.0.0". All three must appear in JSON, and in code each
 * defaults to its reference type's Empty value.
 */
namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
 using Newtonsoft.Json;

  [JsonObject]
  public class SdcPortPath : BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcPortPath
  {
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.vm:PortPath-1.0.0";

    [JsonIgnore]
    public const string SdcBareTypeName = "PortPath";


    public SdcPortPath() { }

    /// <summary>
    /// The three members are readonly struct references, so assignment copies each one and the
    /// clone holds no state in common with the original.
    /// </summary>
    public virtual object Clone() { return(new SdcPortPath() { PortConnectorNode = this.PortConnectorNode, Magazine = this.Magazine, ComponentInstance = this.ComponentInstance }); }

    [JsonProperty("portConnectorNode"), JsonRequired]
    public BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcConnectorNode__Ref PortConnectorNode { get; set; } = BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcConnectorNode__Ref.Empty;

    [JsonProperty("magazine"), JsonRequired]
    public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref Magazine { get; set; } = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMagazine__Ref.Empty;

    [JsonProperty("componentInstance"), JsonRequired]
    public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponentInstance__Ref ComponentInstance { get; set; } = BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponentInstance__Ref.Empty;

    [JsonIgnore]
    public string SdcJsonType { get { return (SdcStaticJsonType); } }
  }
} // End of namespace
