/*
 * Holds a string value with details and type strings as a Json.NET object. All three JSON
 * properties are required on deserialization, and each defaults to an empty string when built in
 * code. Clone copies the three strings into a new instance, and SdcJsonType returns the fixed
 * schema tag while staying out of the JSON.
 */
using System;
using ISdcDataReference = BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataReference;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [JsonObject]
    public class SdcDataValueString : ISdcDataValueString
    {
        [JsonIgnore]
        public const string SdcStaticJsonType         = "lanrefen.rt:DataValueString-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName           = "DataValueString";

        [JsonProperty("value", Required = Required.Always)]
        public string Value {get; set;}           = "";
        [JsonProperty("details", Required = Required.Always)]
        public string Details {get; set;}         = "";
        [JsonProperty("type", Required = Required.Always)]
        public string Type {get; set;}            = "";
        // Optional deep copy clone method
        public virtual object Clone()
        {
            // Copying the string references is enough because strings are immutable.
            return new SdcDataValueString
            { 
                Value = this.Value,
                Details = this.Details,
                Type = this.Type,
            };
        }
        [JsonIgnore]
        public string SdcJsonType { get {return SdcStaticJsonType;} }
    }
}
