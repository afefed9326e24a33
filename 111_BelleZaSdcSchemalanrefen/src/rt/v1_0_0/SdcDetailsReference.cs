/*
 * Json.NET model wrapping one required reference to any details-abstract value. Clone returns a
 * new instance holding a copy of that struct reference, and SdcJsonType gives the fixed schema
 * tag.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [JsonObject]
    public class SdcDetailsReference : ISdcDetailsReference, ISdcDetailsAbstract, ISdcSerializable, ICloneable
    {
        [JsonIgnore]
        public const string SdcStaticJsonType         = "lanrefen.rt:DetailsReference-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName           = "DetailsReference";

        /// <summary>
        /// Defaults to SdcDetailsAbstract__Ref.Empty; SdcDetails__Ref, SdcDetailsAugmented__Ref and
        /// SdcDetailsReference__Ref all convert to this type implicitly.
        /// </summary>
        [JsonProperty("reference", Required = Required.Always)]
        public SdcDetailsAbstract__Ref Reference {get; set;} = SdcDetailsAbstract__Ref.Empty;
        // Optional deep copy clone method
        public virtual object Clone()
        {
            return new SdcDetailsReference
            { 
                Reference = this.Reference,
            };
        }
        [JsonIgnore]
        public string SdcJsonType { get {return SdcStaticJsonType;} }
    }
}
