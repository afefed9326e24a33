/*
 * Holds a named artifact for JSON exchange, with a fixed type string that SdcJsonType returns and
 * that serialization skips. Clone deep-copies the artifact through its own Clone and copies the
 * name.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0 
{
    [JsonObject]
    public class SdcArtifactDataObject : ISdcArtifactDataObject
    {
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.rt:ArtifactDataObject-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "ArtifactDataObject";
    
        public SdcArtifactDataObject()
        {  }

        /// <summary>
        /// Artifact has no default value, so it must be set before Clone runs, because Clone calls
        /// Artifact.Clone() and casts the result back to ISdcArtifact.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcArtifactDataObject()
            {
                Artifact = (BelleZa.SdcSchema.lanrefen.art.v1_0_0.ISdcArtifact)Artifact.Clone(),
                Name = Name,
            };
        }

        [JsonProperty("artifact"), JsonRequired]
        public BelleZa.SdcSchema.lanrefen.art.v1_0_0.ISdcArtifact Artifact { get; set; }

        [JsonProperty("name"), JsonRequired]
        public string Name { get; set; } = "";

        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
