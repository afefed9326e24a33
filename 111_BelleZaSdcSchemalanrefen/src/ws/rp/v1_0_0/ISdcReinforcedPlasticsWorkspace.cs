/*
 * A reinforced plastics workspace. It has the base workspace fields, a required input deck
 * embedded under "loadCase", and optional manifest references keyed by string.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.ws.v1_0_0; 
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0
{
  [JsonObject]
  public interface ISdcReinforcedPlasticsWorkspace : ISdcWorkspace
  {
    [JsonProperty("loadCase", Required = Required.Always)]
    ISdcPlasticsInputDeck LoadCase { get; set; }
    [JsonProperty("manifests")]
    Dictionary<string, SdcManifest__Ref> Manifests { get; set; }
  }
}
