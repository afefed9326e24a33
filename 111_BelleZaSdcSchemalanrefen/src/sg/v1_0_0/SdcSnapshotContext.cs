/*
 * Data model for a saved snapshot: context text, creator, name, stroke data, an archived flag, and
 * nested thumbnail, camera and global model state objects. Newtonsoft maps these members to
 * camelCase JSON names. Every member is JsonRequired, so deserializing JSON that lacks one of
 * them, or holds null for it, fails. Clone makes a deep copy by cloning the three nested objects
 * and copying the strings and the flag.
 */
using BelleZa.SdcSchema.lanrefen.art.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using Newtonsoft.Json;
namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0{

    [JsonObject()]
    public class SdcSnapshotContext : ISdcSnapshotContext
    {
        [JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.sg:SnapshotContext-1.0.0";
        [JsonIgnore()]
        public const string SdcBareTypeName = "SnapshotContext";
        [JsonProperty("context")]
        [JsonRequired()]
        public string Context { get; set; } = "";
        [JsonProperty("thumbnail")]
        [JsonRequired()]
        public ISdcThumbnailObject Thumbnail { get; set; } = new SdcThumbnailObject();
        [JsonProperty("creator")]
        [JsonRequired()]
        public string Creator { get; set; } = "";
        [JsonProperty("camera")]
        [JsonRequired()]
        public ISdcCamera Camera { get; set; } = new SdcCamera();
        [JsonProperty("globalModelState")]
        [JsonRequired()]
        public ISdcGlobalModelState GlobalModelState { get; set; } = new SdcGlobalModelState();
        [JsonProperty("archived")]
        [JsonRequired()]
        public bool Archived { get; set; }
        [JsonProperty("strokes")]
        [JsonRequired()]
        public string Strokes { get; set; } = "";
        [JsonProperty("name")]
        [JsonRequired()]
        public string Name { get; set; } = "";
        public SdcSnapshotContext()
        {
        }
        /// <summary>
        /// Clone is virtual but always builds a plain SdcSnapshotContext, so a subclass must
        /// override it to keep its own type. Each cast requires the nested Clone to return the
        /// matching interface, otherwise an InvalidCastException is thrown.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcSnapshotContext
            {
                Context = this.Context
                ,Thumbnail = (ISdcThumbnailObject)this.Thumbnail.Clone()
                ,Creator = this.Creator
                ,Camera = (ISdcCamera)this.Camera.Clone()
                ,GlobalModelState = (ISdcGlobalModelState)this.GlobalModelState.Clone()
                ,Archived = this.Archived
                ,Strokes = this.Strokes
                ,Name = this.Name
            };

        }
        [JsonIgnore()]
        public string SdcJsonType 
        { 
            // Exposes the static type tag through an instance member.
            get 
            { 
                return SdcStaticJsonType;
            } 
        }  
    }

}
