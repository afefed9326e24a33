/*
 * A reference that also carries a required expression string; empty text passes, and only a
 * missing or null value fails.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    [JsonObject]
    public partial interface ISdcExpression : ISdcReference
    {
        [JsonProperty("expression", Required = Required.Always)]
        String Expression { get; set; }


    }
}
