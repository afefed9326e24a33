/*
 * A quantity is an entity that adds a required "related" string; an empty string passes, but null
 * or missing fails.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    [JsonObject]
    public partial interface ISdcQuantity : ISdcEntity
    {
        [JsonProperty("related", Required = Required.Always)]
        String Related { get; set; }
    }
}
