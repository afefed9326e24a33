using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using System.Linq;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    /// <summary>
    /// A unit of measure used to report the magnitude of a physical entity.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcUnit : ISdcUnit
    {
        /// Static type id. (/lanrefen.uq/Unit:1.0.0)
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.uq:Unit-1.0.0";

        /// <summary>
        /// Type name without the namespace and version used in SdcStaticJsonType.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Unit";

        /// <summary>
        /// The identifier of the physical quantity this unit measures. Must reference a "quantity".
        /// </summary>
        [Newtonsoft.Json.JsonProperty("quantity", Required = Newtonsoft.Json.Required.Always)]
        public string Quantity { get; set; } = "";
        /// <summary>
        /// Reference to a system defined above.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("systems", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public List<SdcUnitSystem__Ref> Systems { get; set; } = [];

        /// <summary>
        /// Preferred name of the unit.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("name", Required = Newtonsoft.Json.Required.Always)]
        public string Name { get; set; } = "";
        /// <summary>
        /// Any other common names for the unit.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("otherNames", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public List<string> OtherNames { get; set; } = [];

        /// <summary>
        /// Preferred symbol.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("symbol", Required = Newtonsoft.Json.Required.Always)]
        public string Symbol { get; set; } = "";
        /// <summary>
        /// Any other commonly used symbols.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("otherSymbols", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public List<string> OtherSymbols { get; set; } = [];

        /// <summary>
        /// Prefixes (metric | binary)
        /// </summary>
        [Newtonsoft.Json.JsonProperty("prefixType")]
        public SdcEnum_PrefixType__SdcEntity PrefixType { get; set; }
        /// <summary>
        /// Optional. It is left out of the JSON when null because of NullValueHandling.Ignore.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("derivedFrom", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public ISdcEntityDerived? DerivedFrom { get; set; } = null;

        /// <summary>
        /// A function that may use this unit (logarithm, integral, differential, nth root, nth power)
        /// </summary>
        [Newtonsoft.Json.JsonProperty("specialFunction", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public ISdcFunction? SpecialFunction { get; set; } = null;

        /// <summary>
        /// Notes about its definition, usage, or history.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("notes", Required = Newtonsoft.Json.Required.Always)]
        public string Notes { get; set; } = "";
        /// <summary>
        /// Required strings start empty and lists start empty, so a new unit has no null members
        /// except DerivedFrom and SpecialFunction.
        /// </summary>
        public SdcUnit()
        {
        }

        /// <summary>
        /// Lists are copied into new lists, so adding to or removing from one copy leaves the other
        /// alone. The list elements themselves are shared. DerivedFrom and SpecialFunction are
        /// cloned through their own Clone, and null stays null.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcUnit()
            {
                Quantity = this.Quantity,
                Systems = this.Systems.ToList(),
                Name = this.Name,
                OtherNames = this.OtherNames.ToList(),
                Symbol = this.Symbol,
                OtherSymbols = this.OtherSymbols.ToList(),
                PrefixType = this.PrefixType,
                DerivedFrom = this.DerivedFrom == null ? null : (ISdcEntityDerived)this.DerivedFrom.Clone(),
                SpecialFunction = this.SpecialFunction == null ? null : (ISdcFunction)this.SpecialFunction.Clone(),
                Notes = this.Notes,
            };
        }

        #region ISdcSerializable
        /// <summary>
        /// Typename of the serialized JSON instance.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
        #endregion // ISdcSerializable
    }
}
