/*
 * Data type for a workspace that holds one load case, a thumbnail, descriptive text and keyed maps
 * of manifests, attributes, collaborators and comments, mapped by Newtonsoft.Json to the camelCase
 * keys in its attributes. Interface-typed members start out as concrete default objects, and Clone
 * copies the object graph only as deep as described on that method.
 */
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.art.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0;
using BelleZa.SdcSchema.lanrefen.ws.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;
namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_1_0;

[JsonObject]
public class SdcReinforcedPlasticsWorkspace : ISdcReinforcedPlasticsWorkspace
{
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.ws.rp:ReinforcedPlasticsWorkspace-1.1.0";

    [JsonIgnore]
    public const string SdcBareTypeName = "ReinforcedPlasticsWorkspace";


    [JsonProperty("loadCase")]
    [JsonRequired]
    public ISdcPlasticsInputDeck LoadCase { get; set; } = new SdcPlasticsInputDeck();

    [JsonProperty("manifests")]
    public Dictionary<string, SdcManifest__Ref> Manifests { get; set; } = new Dictionary<string, SdcManifest__Ref>();

    [JsonProperty("attributes")]
    public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();

    [JsonProperty("description")]
    [JsonRequired]
    public string Description { get; set; } = "";

    [JsonProperty("thumbnail")]
    [JsonRequired]
    public ISdcThumbnailObject Thumbnail { get; set; } = new SdcThumbnailObject();

    [JsonProperty("creator")]
    [JsonRequired]
    public string Creator { get; set; } = "";

    /// <summary>
    /// No JsonRequired here, so JSON without this key leaves the empty default dictionary in place.
    /// </summary>
    [JsonProperty("collaborators")]
    public Dictionary<string, ISdcDateTime> Collaborators { get; set; } = new Dictionary<string, ISdcDateTime>();

    [JsonProperty("comments")]
    public Dictionary<string, ISdcComment> Comments { get; set; } = new Dictionary<string, ISdcComment>();

    [JsonProperty("name")]
    [JsonRequired]
    public string Name { get; set; } = "";

    public SdcReinforcedPlasticsWorkspace() {}

    /// <summary>
    /// LoadCase and Thumbnail are cloned through their own Clone, so both must be non-null; the
    /// four dictionaries become new ones whose values are shared with the original, so changing an
    /// attribute or comment object in place shows through both copies.
    /// </summary>
    public virtual object Clone()
        => new SdcReinforcedPlasticsWorkspace
        {
            LoadCase = (ISdcPlasticsInputDeck)LoadCase.Clone(),
            Manifests = Manifests.ToDictionary(entry => entry.Key, entry => entry.Value),
            Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
            Description = Description,
            Thumbnail = (ISdcThumbnailObject)Thumbnail.Clone(),
            Creator = Creator,
            Collaborators = Collaborators.ToDictionary(entry => entry.Key, entry => entry.Value),
            Comments = Comments.ToDictionary(entry => entry.Key, entry => entry.Value),
            Name = Name
          };

    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;
}
