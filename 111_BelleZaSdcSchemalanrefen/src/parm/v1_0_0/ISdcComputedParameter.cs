/*
 * Defines a parameter from a required expression string and an optional list of parameter
 * references. The list has no setter and is left out of the JSON when null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcComputedParameter : ISdcParameter, ISdcBusinessEntityAbstract
  {
    [JsonProperty("parameters", NullValueHandling=NullValueHandling.Ignore)]
    List<SdcParameter__Ref> Parameters { get; }

    [JsonProperty("expression", Required = Required.Always)]
    string Expression { get; set; }
  }
}
