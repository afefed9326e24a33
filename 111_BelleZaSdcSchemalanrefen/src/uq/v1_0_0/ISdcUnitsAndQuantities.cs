/*
 * Gathers the units catalog as five optional string-keyed maps of prefixes, units, quantities,
 * unit systems and coherent systems, each holding a type declared alongside it.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    [JsonObject]
    public partial interface ISdcUnitsAndQuantities : ISdcSerializable
    {
        /// <summary>
        /// Only Required.Default is set, so a null map is written as JSON null and a missing key
        /// leaves the property untouched on read.
        /// </summary>
        [JsonProperty("prefixes", Required = Required.Default)]
        Dictionary<String, ISdcPrefix> Prefixes { get; set; }


        [JsonProperty("units", Required = Required.Default)]
        Dictionary<String, ISdcUnit> Units { get; set; }


        [JsonProperty("quantities", Required = Required.Default)]
        Dictionary<String, ISdcQuantity> Quantities { get; set; }


        [JsonProperty("systems", Required = Required.Default)]
        Dictionary<String, ISdcUnitSystem> Systems { get; set; }


        [JsonProperty("coherentSystems", Required = Required.Default)]
        Dictionary<String, ISdcCoherentUnitSystem> CoherentSystems { get; set; }


    }
}
