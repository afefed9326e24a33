/*
 * Describes a unit system with a required name, a required parent reference, required notes and
 * two optional flags.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    [JsonObject]
    public partial interface ISdcUnitSystem : ISdcSerializable
    {
        [JsonProperty("name", Required = Required.Always)]
        String Name { get; set; }


        [JsonProperty("inherits", Required = Required.Always)]
        SdcUnitSystem__Ref Inherits { get; set; }


        /// <summary>
        /// Nullable, so it is true, false or unset; unset is left out of the JSON, so readers can
        /// tell it from false.
        /// </summary>
        [JsonProperty("category", NullValueHandling = NullValueHandling.Ignore)]
        Boolean? Category { get; set; }


        [JsonProperty("historical", NullValueHandling = NullValueHandling.Ignore)]
        Boolean? Historical { get; set; }


        [JsonProperty("notes", Required = Required.Always)]
        String Notes { get; set; }
    }
}
