/*
 * Base of every workspace type shown here. It is a business entity with a required description,
 * thumbnail and creator, and optional maps of collaborators and comments.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.art.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.ws.v1_0_0
{
  [JsonObject]
  public interface ISdcWorkspace : ISdcBusinessEntity
  {
    [JsonProperty("description", Required = Required.Always)]
    string Description { get; set; }
    [JsonProperty("thumbnail", Required = Required.Always)]
    ISdcThumbnailObject Thumbnail { get; set; }
    [JsonProperty("creator", Required = Required.Always)]
    string Creator { get; set; }
    /// <summary>
    /// Maps each collaborator key to a date-time value. The map may be missing or null.
    /// </summary>
    [JsonProperty("collaborators")]
    Dictionary<string, ISdcDateTime> Collaborators { get; set; }
    [JsonProperty("comments")]
    Dictionary<string, ISdcComment> Comments { get; set; }
  }
}
