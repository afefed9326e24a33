/*
 * The same shape as the v1_0_0 metrology workspace, except that ISdcPartSamples resolves to the
 * v2_0_0 type in this namespace, so each sample can carry comments.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0; 
using BelleZa.SdcSchema.lanrefen.ws.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.ws.mr.v2_0_0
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
