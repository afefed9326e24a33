/*
 * An executable that must name, through a required "definition" reference, the process definition
 * it is tied to.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 

namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0
{
  [JsonObject]
  public interface ISdcExecution : ISdcExecutable
  {
    [JsonProperty("definition", Required = Required.Always)]
    SdcDefinitionProcess__Ref Definition { get; set; }
  }
}
