/*
 * Holds a length as a double Value paired with a UnitSystem string. Both are marked
 * Required.Always, so Newtonsoft.Json throws when either is missing or null. Clone builds a new
 * instance that copies the two fields.
 */
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System;
using System.Net.Http.Headers;
namespace BelleZa.SdcSchema.lanrefen.st.v1_0_0
{
    /// <summary>
    /// A unit of length (linear) measure.
    /// </summary>
    [JsonObject]
    public class SdcLength:
    /*
    * Inheritance Section
    */
        ISdcLength,
        BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcSimpleMeasureAbstract,
        BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
        System.ICloneable
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.st:Length-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "Length";

        [JsonProperty("unitSystem", Required = Required.Always)]
        public string UnitSystem { get; set; } = "";

        public SdcLength():base(){}

        public  virtual object Clone()
        {
            // The fields are a double and an immutable string, so copying them gives an
            // independent clone.
            return new SdcLength(){
                Value = Value,
                UnitSystem = UnitSystem
            };
        }

        [JsonProperty("value", Required = Required.Always)]
        public double Value { get; set; }

        /// <summary>
        /// Instance accessor for the static type tag; JsonIgnore keeps it out of the JSON.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }
}
