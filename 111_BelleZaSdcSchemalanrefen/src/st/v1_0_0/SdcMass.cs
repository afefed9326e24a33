/*
 * Holds a mass as a double Value with a UnitSystem string. Both are Required.Always for
 * Newtonsoft.Json, which throws when either is absent or null. Clone returns a new SdcMass
 * carrying the same two values, and SdcJsonType exposes the fixed type tag without serializing it.
 */
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System;
using System.Net.Http.Headers;
namespace BelleZa.SdcSchema.lanrefen.st.v1_0_0
{
    /// <summary>
    /// A unit of mass measure.
    /// </summary>
    [JsonObject]
    public class SdcMass:
    /*
    * Inheritance Section
    */
        ISdcMass,
        BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcSimpleMeasureAbstract,
        BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
        System.ICloneable
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.st:Mass-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "Mass";

        /// <summary>
        /// Starts empty rather than null, so a new instance serializes without failing the required
        /// check.
        /// </summary>
        [JsonProperty("unitSystem", Required = Required.Always)]
        public string UnitSystem { get; set; } = "";

        public SdcMass():base(){}

        public  virtual object Clone()
        {
            return new SdcMass(){
                Value = Value,
                UnitSystem = UnitSystem
            };
        }

        [JsonProperty("value", Required = Required.Always)]
        public double Value { get; set; }

        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }
}
