/*
 * Top of the workflow model. It holds string-keyed maps of definitions, process instances and
 * mutexes, and each process instance in turn lists its own executions. All three maps are
 * optional.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 

namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0
{
  [JsonObject]
  public interface ISdcWorkflow : ISdcSerializable
  {
    [JsonProperty("definitions")]
    Dictionary<string, ISdcDefinition> Definitions { get; set; }
    [JsonProperty("executions")]
    Dictionary<string, ISdcProcessInstance> Executions { get; set; }
    [JsonProperty("mutexes")]
    Dictionary<string, ISdcMutex> Mutexes { get; set; }
  }
}
