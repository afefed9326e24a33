/*
 * Holds a named, described set of KPI entries keyed by string, mapped to JSON by Newtonsoft.Json
 * and tagged with the type id in SdcStaticJsonType, which SdcJsonType returns for every instance.
 * Clone copies the KPI map into a new dictionary but shares the KPI objects themselves.
 */
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using System.Linq;
using System.Collections.Generic;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.tst.v1_1_0
{
    /// <summary>
    /// Aggregation of <see cref="lanrefen.tst.v1_0_0.ISdcKPI"/>s.
    /// </summary>
    [Newtonsoft.Json.JsonObject]
    public class SdcRequirements : ISdcRequirements
    {
        /// Static type id. (/lanrefen.tst/Requirements:1.1.0)
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.tst:Requirements-1.1.0";

        /// <summary>
        /// Only the bare type name, without the namespace and version carried by SdcStaticJsonType.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Requirements";

        /// <summary>
        /// Key Performance Indicators.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("kpis")]
        public Dictionary<string, lanrefen.tst.v1_0_0.ISdcKPI> Kpis { get; set; } = [];

        /// <summary>
        /// Forward-looking description.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("description", Required = Newtonsoft.Json.Required.Always)]
        public string Description { get; set; } = "";

        /// <summary>
        /// Reporting name.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("name", Required = Newtonsoft.Json.Required.Always)]
        public string Name { get; set; } = "";
        /// <summary>
        /// The initializers give an empty KPI map and empty strings, so a fresh instance already
        /// has non-null values for name and description, the two JSON fields marked
        /// Required.Always.
        /// </summary>
        public SdcRequirements()
        {
        }

        /// <summary>
        /// Adding or removing keys on the clone leaves the original map untouched, but each KPI
        /// value is the same object in both, so editing one KPI shows through both.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcRequirements()
            {
                Kpis = Kpis.ToDictionary(entry => entry.Key, entry => entry.Value),
                Description = this.Description,
                Name = this.Name,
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
