/*
 * Groups samples the way v1_0_0 does, but the qualified mr.v1_1_0 type lets each sample also hold
 * a comments map.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.ws.mr.v2_0_0
{
  [JsonObject]
  public interface ISdcPartSamples : ISdcBusinessEntity
  {
    [JsonProperty("samples")]
    Dictionary<string, mr.v1_1_0.ISdcSample> Samples { get; set; }
  }
}
