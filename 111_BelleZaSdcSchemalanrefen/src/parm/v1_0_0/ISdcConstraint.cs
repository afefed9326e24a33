/*
 * Base constraint that holds one required parameter reference under the "parameters" key.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcConstraint : ISdcBusinessEntityAbstract
  {
    [JsonProperty("parameters", Required = Required.Always)]
    SdcParameter__Ref Parameters { get; set; }
  }
}
