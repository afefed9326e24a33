/*
 * A prefix is an entity with a required double value in addition to the name, symbol and notes it
 * inherits.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    [JsonObject]
    public partial interface ISdcPrefix : ISdcEntity
    {
        [JsonProperty("value", Required = Required.Always)]
        Double Value { get; set; }

    }
}
