/*
 * Extends the multiplier function with a required double offset, so JSON for this variant carries
 * both numbers.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    [JsonObject]
    public partial interface ISdcFunctionOffset : ISdcFunction
    {
        [JsonProperty("offset", Required = Required.Always)]
        Double Offset { get; set; }

    }
}
