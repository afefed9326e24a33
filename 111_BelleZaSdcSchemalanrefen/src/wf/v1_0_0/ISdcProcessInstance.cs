/*
 * A process instance tied to a required process definition, together with the executions listed
 * under it.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0
{
  [JsonObject]
  public interface ISdcProcessInstance : ISdcExecutable
  {
    [JsonProperty("definition", Required = Required.Always)]
    SdcDefinitionProcess__Ref Definition { get; set; }
    /// <summary>
    /// This property has no setter, so Json.NET fills whatever list the getter returns. A null list
    /// is left out when writing.
    /// </summary>
    [JsonProperty("executions", NullValueHandling = NullValueHandling.Ignore)]
    List<ISdcExecution> Executions { get; }
  }
}
