/*
 * Json.NET model for a dimension: a required reference to a set, plus an optional extensible flag.
 * Clone copies both into a new instance; the struct ref and the nullable bool are values, so
 * nothing is shared.
 */
using ISdcSetAbstract = BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcSetAbstract;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [JsonObject]
    public class SdcDimension : ISdcDimension
    {
        [JsonIgnore]
        public const string SdcStaticJsonType         = "lanrefen.rt:Dimension-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName           = "Dimension";

        [JsonProperty("set", Required = Required.Always)]
        public SdcSetAbstract__Ref Set {get; set;} = SdcSetAbstract__Ref.Empty;
        /// <summary>
        /// New instances start at false. A null value is left out of JSON.
        /// </summary>
        [JsonProperty("extensible", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        public bool? Extensible {get; set;} = false;
        // Optional deep copy clone method
        public virtual object Clone()
        {
            return new SdcDimension
            { 
                Set = this.Set,
                Extensible = this.Extensible,
            };
        }
        [JsonIgnore]
        public string SdcJsonType { get {return SdcStaticJsonType;} }
    }
}
