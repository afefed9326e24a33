/*
 * The same optional inputs and outputs maps as the generic execution, here added to a process
 * instance. Either map may be absent or null.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0
{
  [JsonObject]
  public interface ISdcProcessInstanceGeneric : ISdcProcessInstance
  {
    [JsonProperty("inputs")]
    Dictionary<string, Sdc__Ref> Inputs { get; set; }
    [JsonProperty("outputs")]
    Dictionary<string, Sdc__Ref> Outputs { get; set; }
  }
}
