/*
 * A business entity that groups samples in an optional string-keyed map. Each sample is the v1_0_0
 * ISdcSample, without comments.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.ws.mr.v1_0_0
{
  [JsonObject]
  public interface ISdcPartSamples : ISdcBusinessEntity
  {
    [JsonProperty("samples")]
    Dictionary<string, ISdcSample> Samples { get; set; }
  }
}
