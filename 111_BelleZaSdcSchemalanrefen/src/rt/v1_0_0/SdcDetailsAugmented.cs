/*
 * Json.NET model that links a details record by reference and adds a required range set and an
 * optional extensible dimension. Clone copies the Details reference by value and clones both
 * interface-typed members through their own Clone.
 */
using ISdcDetailsAbstract = BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDetailsAbstract;
using ISdcSetAbstract = BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcSetAbstract;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [JsonObject]
    public class SdcDetailsAugmented : ISdcDetailsAugmented
    {
        [JsonIgnore]
        public const string SdcStaticJsonType         = "lanrefen.rt:DetailsAugmented-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName           = "DetailsAugmented";

        /// <summary>
        /// A struct reference that defaults to SdcDetails__Ref.Empty, so it is never null, and
        /// Clone copies it by assignment.
        /// </summary>
        [JsonProperty("details", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.rt.v1_0_0.SdcDetails__Ref Details {get; set;} = BelleZa.SdcSchema.lanrefen.rt.v1_0_0.SdcDetails__Ref.Empty;
        /// <summary>
        /// Left out of JSON when null.
        /// </summary>
        [JsonProperty("extensibleDimension", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        public ISdcDimension ExtensibleDimension {get; set;}
        [JsonProperty("rangeSet", Required = Required.Always)]
        public ISdcSetAbstract RangeSet {get; set;}
        // Optional deep copy clone method
        public virtual object Clone()
        {
            // ExtensibleDimension may be null and stays null. RangeSet is cloned without a null
            // check, so it must be set before Clone is called.
            return new SdcDetailsAugmented
            { 
                Details = this.Details,
                ExtensibleDimension = (ISdcDimension) this.ExtensibleDimension?.Clone(),
                RangeSet = (ISdcSetAbstract) this.RangeSet.Clone(),
            };
        }
        [JsonIgnore]
        public string SdcJsonType { get {return SdcStaticJsonType;} }
    }
}
