/*
 * The same as the v1_0_0 reinforced plastics workspace, plus an optional string-keyed map of
 * abstract business entity attributes. The load case is still the v1_0_0 plastics input deck,
 * named explicitly.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.ws.v1_0_0; 
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_1_0
{
  [JsonObject]
  public interface ISdcReinforcedPlasticsWorkspace : ISdcWorkspace
  {
    [JsonProperty("loadCase", Required = Required.Always)]
    rp.v1_0_0.ISdcPlasticsInputDeck LoadCase { get; set; }
    [JsonProperty("manifests")]
    Dictionary<string, SdcManifest__Ref> Manifests { get; set; }
    [JsonProperty("attributes")]
    Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; }
  }
}
