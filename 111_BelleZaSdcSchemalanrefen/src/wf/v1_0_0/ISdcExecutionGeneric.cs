/*
 * Adds optional named inputs and outputs to an execution, mapping each name to a generic
 * reference. Either map may be missing.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0
{
  [JsonObject]
  public interface ISdcExecutionGeneric : ISdcExecution
  {
    [JsonProperty("inputs")]
    Dictionary<string, Sdc__Ref> Inputs { get; set; }
    [JsonProperty("outputs")]
    Dictionary<string, Sdc__Ref> Outputs { get; set; }
  }
}
