/*
 * Holds five string-keyed maps of prefixes, units, quantities, unit systems and coherent unit
 * systems, read from and written to JSON by Newtonsoft.Json. SdcJsonType always reports
 * SdcStaticJsonType. Clone builds five new dictionaries that share their value objects with the
 * original.
 */
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using System.Linq;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    /// <summary>
    /// None of the maps is marked Required, so a key absent from the JSON leaves the empty
    /// dictionary from its initializer in place.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcUnitsAndQuantities : ISdcUnitsAndQuantities
    {
        /// Static type id. (/lanrefen.uq/UnitsAndQuantities:1.0.0)
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.uq:UnitsAndQuantities-1.0.0";

        /// <summary>
        /// Only the bare type name, without the namespace and version carried by SdcStaticJsonType.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "UnitsAndQuantities";

        [Newtonsoft.Json.JsonProperty("prefixes")]
        public Dictionary<string, ISdcPrefix> Prefixes { get; set; } = [];

        [Newtonsoft.Json.JsonProperty("units")]
        public Dictionary<string, ISdcUnit> Units { get; set; } = [];

        [Newtonsoft.Json.JsonProperty("quantities")]
        public Dictionary<string, ISdcQuantity> Quantities { get; set; } = [];

        [Newtonsoft.Json.JsonProperty("systems")]
        public Dictionary<string, ISdcUnitSystem> Systems { get; set; } = [];

        [Newtonsoft.Json.JsonProperty("coherentSystems")]
        public Dictionary<string, ISdcCoherentUnitSystem> CoherentSystems { get; set; } = [];
        /// <summary>
        /// Each map starts empty through its initializer.
        /// </summary>
        public SdcUnitsAndQuantities()
        {
        }

        /// <summary>
        /// Adding or removing entries on the clone leaves the original's maps untouched, but every
        /// unit, quantity, prefix and system object is shared, so editing one is visible through
        /// both.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcUnitsAndQuantities()
            {
                Prefixes = Prefixes.ToDictionary(entry => entry.Key, entry => entry.Value),
                Units = Units.ToDictionary(entry => entry.Key, entry => entry.Value),
                Quantities = Quantities.ToDictionary(entry => entry.Key, entry => entry.Value),
                Systems = Systems.ToDictionary(entry => entry.Key, entry => entry.Value),
                CoherentSystems = CoherentSystems.ToDictionary(entry => entry.Key, entry => entry.Value),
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
