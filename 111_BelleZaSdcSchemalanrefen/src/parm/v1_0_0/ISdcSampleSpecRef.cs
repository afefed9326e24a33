/*
 * Lets a sample spec point at another one through a required reference field.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcSampleSpecRef : ISdcSampleSpec, ISdcBusinessEntityAbstract
  {
    [JsonProperty("reference", Required = Required.Always)]
    SdcSampleSpec__Ref Reference { get; set; }
  }
}
