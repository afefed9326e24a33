/*
 * An additive manufacturing workspace. It has the base workspace fields, a required machine
 * reference, and optional maps of manifest references and of simulation results, with the results
 * stored inline rather than as references.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.ws.v1_0_0; 
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0
{
  [JsonObject]
  public interface ISdcAdditiveManufacturingWorkspace : ISdcWorkspace
  {
    [JsonProperty("machine", Required = Required.Always)]
    SdcAdditiveMachine__Ref Machine { get; set; }
    [JsonProperty("manifests")]
    Dictionary<string, SdcManifest__Ref> Manifests { get; set; }
    [JsonProperty("results")]
    Dictionary<string, ISdcSimulationResults> Results { get; set; }
  }
}
