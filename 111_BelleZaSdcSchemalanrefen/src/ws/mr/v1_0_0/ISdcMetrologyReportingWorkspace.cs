/*
 * Base workspace fields plus optional manifest references and part samples keyed by string. Here
 * ISdcPartSamples resolves to the v1_0_0 type, whose samples carry no comments.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.ws.v1_0_0; 
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.ws.mr.v1_0_0
{
  [JsonObject]
  public interface ISdcMetrologyReportingWorkspace : ISdcWorkspace
  {
    [JsonProperty("manifests")]
    Dictionary<string, SdcManifest__Ref> Manifests { get; set; }
    [JsonProperty("partSamples")]
    Dictionary<string, ISdcPartSamples> PartSamples { get; set; }
  }
}
