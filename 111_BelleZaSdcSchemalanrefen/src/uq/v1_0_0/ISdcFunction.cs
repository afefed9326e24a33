/*
 * Holds a required double multiplier for an entity's special function; the offset variant adds a
 * second number.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    [JsonObject]
    public partial interface ISdcFunction : ISdcSerializable
    {
        [JsonProperty("multiplier", Required = Required.Always)]
        Double Multiplier { get; set; }


    }
}
