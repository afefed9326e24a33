/*
 * Json.NET model for a named details record. Name and notes are required, while quantity and
 * layout may be absent and are left out of the output when null. Clone makes a new record:
 * Quantity is cloned through its own Clone, and Layout is copied into a new list.
 */
using System.Collections.Generic;
using System.Linq;
using ISdcDetailsAbstract = BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDetailsAbstract;
using ISdcLayoutAbstract = BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcLayoutAbstract;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [JsonObject]
    public class SdcDetails : ISdcDetails
    {
        [JsonIgnore]
        public const string SdcStaticJsonType         = "lanrefen.rt:Details-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName           = "Details";

        [JsonProperty("name", Required = Required.Always)]
        public string Name {get; set;}            = "";
        /// <summary>
        /// Optional expression whose type comes from the uq namespace; a null value is omitted from
        /// JSON.
        /// </summary>
        [JsonProperty("quantity", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.uq.v1_0_0.ISdcExpression Quantity {get; set;}
        [JsonProperty("notes", Required = Required.Always)]
        public string Notes {get; set;}           = "";
        /// <summary>
        /// Starts as an empty list in code; a null value is omitted from JSON.
        /// </summary>
        [JsonProperty("layout", Required = Required.Default, NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcLayoutAbstract> Layout {get; set;} = new List<ISdcLayoutAbstract>();
        // Optional deep copy clone method
        public virtual object Clone()
        {
            // Quantity is cloned when present and stays null otherwise. Layout gets a new list
            // holding the same elements, so adding to one list leaves the other alone, but edits
            // to a shared layout object show in both. Layout must not be null here, because ToList
            // throws on a null source.
            return new SdcDetails
            { 
                Name = this.Name,
                Quantity = (BelleZa.SdcSchema.lanrefen.uq.v1_0_0.ISdcExpression) this.Quantity?.Clone()!,
                Notes = this.Notes,
                Layout = this.Layout.ToList(),
            };
        }
        [JsonIgnore]
        public string SdcJsonType { get {return SdcStaticJsonType;} }
    }
}
