/*
 * The same properties and files maps as the v1_0_0 sample, plus an optional string-keyed map of
 * comments. Because "comments" is not required, JSON without it still deserializes.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.ws.mr.v1_1_0
{
  [JsonObject]
  public interface ISdcSample : ISdcSerializable
  {
    [JsonProperty("properties")]
    Dictionary<string, SdcBusinessEntity__Ref> Properties { get; set; }
    [JsonProperty("files")]
    Dictionary<string, SdcFile__Ref> Files { get; set; }
    [JsonProperty("comments")]
    Dictionary<string, ISdcComment> Comments { get; set; }
  }
}
