/*
 * Holds a scene visualization record for JSON exchange, with scene, snapshots, participants,
 * manifest, thumbnail, collaborators, comments and text fields. Required fields must be present
 * when deserializing, while the dictionaries are optional and start empty. Clone gives a new scene
 * and thumbnail through their own Clone, plus new dictionaries. The snapshot, participant,
 * collaborator and comment objects inside those dictionaries are shared with the original.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0 
{
    [JsonObject]
    public class SdcVisualization : ISdcVisualization
    {
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.sg:Visualization-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Visualization";
    
        public SdcVisualization()
        {  }

        /// <summary>
        /// Every reference member must be non-null, because Clone calls Clone or ToDictionary on
        /// each one. An explicit JSON null in an optional dictionary field would therefore make
        /// Clone throw.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcVisualization()
            {
                Scene = (ISdcScene)Scene.Clone(),
                Snapshots = Snapshots.ToDictionary(entry => entry.Key, entry => entry.Value),
                Participants = Participants.ToDictionary(entry => entry.Key, entry => entry.Value),
                AllFollowUser = AllFollowUser,
                Manifest = Manifest.ToDictionary(entry => entry.Key, entry => entry.Value),
                Description = Description,
                Thumbnail = (BelleZa.SdcSchema.lanrefen.art.v1_0_0.ISdcThumbnailObject)Thumbnail.Clone(),
                Creator = Creator,
                Collaborators = Collaborators.ToDictionary(entry => entry.Key, entry => entry.Value),
                Comments = Comments.ToDictionary(entry => entry.Key, entry => entry.Value),
                Name = Name,
            };
        }

        [JsonProperty("scene"), JsonRequired]
        public ISdcScene Scene { get; set; } = new SdcScene();

        [JsonProperty("snapshots")]
        public Dictionary<string, ISdcSnapshot> Snapshots { get; set; } = new Dictionary<string, ISdcSnapshot>();

        [JsonProperty("participants")]
        public Dictionary<string, ISdcUserState> Participants { get; set; } = new Dictionary<string, ISdcUserState>();

        /// <summary>
        /// The key must appear in JSON with a non-null value, or deserialization fails.
        /// </summary>
        [JsonProperty("allFollowUser"), JsonRequired]
        public string AllFollowUser { get; set; } = "";

        [JsonProperty("manifest")]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcManifest__Ref> Manifest { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcManifest__Ref>();

        [JsonProperty("description"), JsonRequired]
        public string Description { get; set; } = "";

        /// <summary>
        /// Starts as a new SdcThumbnailObject, so Clone works without this being set first.
        /// </summary>
        [JsonProperty("thumbnail"), JsonRequired]
        public BelleZa.SdcSchema.lanrefen.art.v1_0_0.ISdcThumbnailObject Thumbnail { get; set; } = new BelleZa.SdcSchema.lanrefen.art.v1_0_0.SdcThumbnailObject();

        [JsonProperty("creator"), JsonRequired]
        public string Creator { get; set; } = "";

        [JsonProperty("collaborators")]
        public Dictionary<string, ISdcDateTime> Collaborators { get; set; } = new Dictionary<string, ISdcDateTime>();

        [JsonProperty("comments")]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComment> Comments { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComment>();

        [JsonProperty("name"), JsonRequired]
        public string Name { get; set; } = "";

        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
