/*
 * Named transform made of a translation vector, a rotation quaternion and an optional scale
 * vector, serialized by Newtonsoft. Clone deep-copies each nested object.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using Newtonsoft.Json;
namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0{

    [JsonObject()]
    public class SdcTransformProperty : ISdcTransformProperty
    {
        [JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.sg:TransformProperty-1.0.0";
        [JsonIgnore()]
        public const string SdcBareTypeName = "TransformProperty";
        [JsonProperty("translate")]
        [JsonRequired()]
        public ISdcVector3 Translate { get; set; } = new SdcVector3();
        [JsonProperty("rotate")]
        [JsonRequired()]
        public ISdcQuaternion Rotate { get; set; } = new SdcQuaternion();
        /// <summary>
        /// Defaults to (1, 1, 1). Null is omitted on write, and a null or absent scale on read
        /// keeps the default.
        /// </summary>
        [JsonProperty("scale", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcVector3? Scale { get; set; } = new SdcVector3(1d, 1d, 1d);
        [JsonProperty("name")]
        [JsonRequired()]
        public string Name { get; set; } = "";
        public SdcTransformProperty()
        {
        }
        /// <summary>
        /// Scale is cloned only when it is set, so a null scale stays null in the copy. Translate
        /// and Rotate are cloned unconditionally and must therefore be non-null.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcTransformProperty
            {
                Translate = (ISdcVector3)this.Translate.Clone()
                ,Rotate = (ISdcQuaternion)this.Rotate.Clone()
                ,Scale = this.Scale!=null ? (ISdcVector3)this.Scale!.Clone() : null
                ,Name = this.Name
            };

        }
        [JsonIgnore()]
        public string SdcJsonType 
        { 
            get 
            { 
                return SdcStaticJsonType;
            } 
        }  
    }

}
