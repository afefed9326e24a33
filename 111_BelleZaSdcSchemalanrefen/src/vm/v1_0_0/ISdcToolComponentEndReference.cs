/*
 * Declares a business entity whose JSON must carry a non-null "reference" to a tool component end,
 * or Json.NET throws.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
  [JsonObject]
  public interface ISdcToolComponentEndReference : ISdcBusinessEntity
  {
    [JsonProperty("reference", Required = Required.Always)]
    SdcToolComponentEnd__Ref Reference { get; set; }
  }
}
