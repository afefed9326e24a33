/*
 * Says how an entity is derived: a required definition expression and a required double value,
 * both of which must be present in JSON.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    [JsonObject]
    public partial interface ISdcEntityDerived : ISdcSerializable
    {
        [JsonProperty("definition", Required = Required.Always)]
        ISdcExpression Definition { get; set; }


        [JsonProperty("value", Required = Required.Always)]
        Double Value { get; set; }

    }
}
