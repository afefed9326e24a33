/*
 * Base for the named entities in the units catalog, which prefixes, units and quantities extend:
 * required name, symbol and notes, optional alternative names and symbols, a prefix type, and an
 * optional derivation and special function.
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
    public partial interface ISdcEntity : ISdcSerializable
    {
        [JsonProperty("name", Required = Required.Always)]
        String Name { get; set; }


        /// <summary>
        /// Get-only like the other lists here: items are added to the existing list on read, and a
        /// null list is skipped on write.
        /// </summary>
        [JsonProperty("otherNames", NullValueHandling = NullValueHandling.Ignore)]
        List<String> OtherNames { get; }


        [JsonProperty("symbol", Required = Required.Always)]
        String Symbol { get; set; }


        [JsonProperty("otherSymbols", NullValueHandling = NullValueHandling.Ignore)]
        List<String> OtherSymbols { get; }


        /// <summary>
        /// No Required or null setting: a missing key leaves the current value, which for an unset
        /// enum is Undefined.
        /// </summary>
        [JsonProperty("prefixType")]
        SdcEnum_PrefixType__SdcEntity PrefixType { get; set; }


        [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
        ISdcEntityDerived DerivedFrom { get; set; }


        [JsonProperty("specialFunction", NullValueHandling = NullValueHandling.Ignore)]
        ISdcFunction SpecialFunction { get; set; }


        [JsonProperty("notes", Required = Required.Always)]
        String Notes { get; set; }


    }
}
