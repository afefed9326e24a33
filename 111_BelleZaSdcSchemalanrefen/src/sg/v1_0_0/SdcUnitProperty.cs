/*
 * Named property that refers to a unit through an ISdcReference, with a JSON type tag and a Clone
 * that copies the reference through its own Clone.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;
using Newtonsoft.Json;
namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0{

    [JsonObject()]
    public class SdcUnitProperty : ISdcUnitProperty
    {
        [JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.sg:UnitProperty-1.0.0";
        [JsonIgnore()]
        public const string SdcBareTypeName = "UnitProperty";
        /// <summary>
        /// No initializer, so a new instance holds null here until it is assigned or deserialized.
        /// JsonRequired rejects JSON that lacks the unit.
        /// </summary>
        [JsonProperty("unit")]
        [JsonRequired()]
        public ISdcReference Unit { get; set; }
        [JsonProperty("name")]
        [JsonRequired()]
        public string Name { get; set; } = "";
        public SdcUnitProperty()
        {
        }
        /// <summary>
        /// Calls Unit.Clone directly, so Unit must be set first.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcUnitProperty
            {
                Unit = (ISdcReference)this.Unit.Clone()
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
