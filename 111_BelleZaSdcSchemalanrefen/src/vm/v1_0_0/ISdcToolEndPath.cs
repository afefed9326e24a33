/*
 * Groups three references (tool component end, tool component and component instance) that are
 * serialized together and are each Required.Always.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
  [JsonObject]
  public interface ISdcToolEndPath : ISdcSerializable
  {
    /// <summary>
    /// If any one of the three keys is missing or null, deserializing the whole path fails.
    /// </summary>
    [JsonProperty("toolComponentEnd", Required = Required.Always)]
    SdcToolComponentEnd__Ref ToolComponentEnd { get; set; }
    [JsonProperty("toolComponent", Required = Required.Always)]
    SdcToolComponent__Ref ToolComponent { get; set; }
    [JsonProperty("componentInstance", Required = Required.Always)]
    SdcComponentInstance__Ref ComponentInstance { get; set; }
  }
}
