/*
 * Pairs a name with a visibility flag for JSON exchange, and both must be present when reading
 * JSON. Clone copies the two values directly, and the copy is independent because one is a bool
 * and the other an immutable string.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0 
{
    [JsonObject]
    public class SdcVisibilityProperty : ISdcVisibilityProperty
    {
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.sg:VisibilityProperty-1.0.0";
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "VisibilityProperty";
    
        public SdcVisibilityProperty()
        {  }

        public virtual object Clone()
        {
            return new SdcVisibilityProperty()
            {
                Visible = Visible,
                Name = Name,
            };
        }

        [JsonProperty("name"), JsonRequired]
        public string Name { get; set; } = "";

        /// <summary>
        /// A JSON object without "visible" fails to deserialize instead of reading as false.
        /// </summary>
        [JsonProperty("visible"), JsonRequired]
        public bool Visible { get; set; }

        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
