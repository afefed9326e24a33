/*
 * A business entity holding a list of keywords. A null list is left out when writing, and reading
 * fills the list the getter returns.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.ws.v1_0_0
{
  [JsonObject]
  public interface ISdcKeywords : ISdcBusinessEntity
  {
    [JsonProperty("keywords", NullValueHandling = NullValueHandling.Ignore)]
    List<string> Keywords { get; }
  }
}
