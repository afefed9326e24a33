namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0
{
    using System.ComponentModel;
    using Newtonsoft.Json;
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen.art.v1_0_0;
    using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
    using BelleZa.SdcSchema.lanrefen.v1_0_0;
    using BelleZa.SdcSchema.lanrefen.ws.v1_0_0;
    using System.Linq;


    [JsonObject]
    public class SdcReinforcedPlasticsWorkspace :
          ISdcReinforcedPlasticsWorkspace


    {
        [JsonIgnore]
        public const string SdcStaticJsonType = @"lanrefen.ws.rp:ReinforcedPlasticsWorkspace-1.0.0";
        
        [JsonIgnore]
        public const string SdcBareTypeName = @"ReinforcedPlasticsWorkspace";

        [JsonProperty("loadCase", Required=Required.Always)]
        public ISdcPlasticsInputDeck LoadCase { get; set; } = new SdcPlasticsInputDeck();

        [JsonProperty("manifests", Required=Required.Default)]
        public Dictionary<string, SdcManifest__Ref> Manifests { get; set; } = new Dictionary<string, SdcManifest__Ref>();

        [JsonProperty("description", Required=Required.Always)]
        public string Description { get; set; } = "";

        [JsonProperty("thumbnail", Required=Required.Always)]
        public ISdcThumbnailObject Thumbnail { get; set; } = new SdcThumbnailObject();

        [JsonProperty("creator", Required=Required.Always)]
        public string Creator { get; set; } = "";

        [JsonProperty("collaborators", Required=Required.Default)]
        public Dictionary<string, ISdcDateTime> Collaborators { get; set; } = new Dictionary<string, ISdcDateTime>();

        [JsonProperty("comments", Required=Required.Default)]
        public Dictionary<string, ISdcComment> Comments { get; set; } = new Dictionary<string, ISdcComment>();

        [JsonProperty("name", Required=Required.Always)]
        public string Name { get; set; } = "";


        public SdcReinforcedPlasticsWorkspace()
        {
        }

        public virtual object Clone()
        {
            return new SdcReinforcedPlasticsWorkspace {
                LoadCase = (ISdcPlasticsInputDeck)LoadCase.Clone()
                , Manifests = Manifests.ToDictionary((entry) => entry.Key, (entry) => entry.Value)
                , Description = Description
                , Thumbnail = (ISdcThumbnailObject)Thumbnail.Clone()
                , Creator = Creator
                , Collaborators = Collaborators.ToDictionary((entry) => entry.Key, (entry) => entry.Value)
                , Comments = Comments.ToDictionary((entry) => entry.Key, (entry) => entry.Value)
                , Name = Name
            };
        }

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;


    }
}
