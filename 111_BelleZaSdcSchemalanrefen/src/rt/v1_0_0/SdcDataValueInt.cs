/*
 * Holds an integer value with details and type strings as a Json.NET object. All three JSON
 * properties must be present on deserialization. Clone copies them into a new instance, and
 * SdcJsonType reports the fixed schema tag without being serialized.
 */
using System;
using ISdcDataReference = BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataReference;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [JsonObject]
    public class SdcDataValueInt : ISdcDataValueInt
    {
        [JsonIgnore]
        public const string SdcStaticJsonType         = "lanrefen.rt:DataValueInt-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName           = "DataValueInt";

        [JsonProperty("details", Required = Required.Always)]
        public string Details {get; set;}         = "";
        [JsonProperty("type", Required = Required.Always)]
        public string Type {get; set;}            = "";
        // Optional deep copy clone method
        public virtual object Clone()
        {
            // A plain copy is enough here: the int is a value and the strings are immutable, so
            // the clone shares nothing that can change.
            return new SdcDataValueInt
            { 
                Value = this.Value,
                Details = this.Details,
                Type = this.Type,
            };
        }
        [JsonProperty("value", Required = Required.Always)]
        public int Value {get; set;}
        [JsonIgnore]
        public string SdcJsonType { get {return SdcStaticJsonType;} }
    }
}
