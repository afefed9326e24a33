/*
 * Describes a coherent unit system: a required name, an optional list of inherited system names,
 * an optional string-keyed map of expressions and optional notes.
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
    public partial interface ISdcCoherentUnitSystem : ISdcSerializable
    {
        [JsonProperty("name", Required = Required.Always)]
        String Name { get; set; }


        /// <summary>
        /// Get-only: Json.NET fills it by adding to the list the implementation returns, so that
        /// list must exist before reading.
        /// </summary>
        [JsonProperty("inherits", NullValueHandling = NullValueHandling.Ignore)]
        List<String> Inherits { get; }


        [JsonProperty("quantityUnitMap", Required = Required.Default)]
        Dictionary<String, ISdcExpression> QuantityUnitMap { get; set; }


        [JsonProperty("notes", NullValueHandling = NullValueHandling.Ignore)]
        String Notes { get; set; }

    }
}
