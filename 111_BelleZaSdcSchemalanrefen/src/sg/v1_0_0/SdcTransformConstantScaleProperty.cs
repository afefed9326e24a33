/*
 * Named property holding one optional uniform scale factor that defaults to 1, with a JSON type
 * tag and a field-by-field Clone.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0{

    [JsonObject()]
    public class SdcTransformConstantScaleProperty : ISdcTransformConstantScaleProperty
    {
        [JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.sg:TransformConstantScaleProperty-1.0.0";
        [JsonIgnore()]
        public const string SdcBareTypeName = "TransformConstantScaleProperty";
        /// <summary>
        /// A missing or null scale in JSON leaves the default of 1 in place. Only code can set
        /// null, and a null value omits the key when writing.
        /// </summary>
        [JsonProperty("scale", NullValueHandling = NullValueHandling.Ignore)]
        public double? Scale { get; set; } = 1d;
        [JsonProperty("name")]
        [JsonRequired()]
        public string Name { get; set; } = "";
        public SdcTransformConstantScaleProperty()
        {
        }
        /// <summary>
        /// Both members are immutable or value types, so copying them directly produces an
        /// independent clone.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcTransformConstantScaleProperty
            {
                Scale = this.Scale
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
