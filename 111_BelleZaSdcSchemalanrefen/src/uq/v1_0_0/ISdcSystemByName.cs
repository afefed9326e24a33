/*
 * Extends the reference type with a required string stored under the "system" key.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    [JsonObject]
    public partial interface ISdcSystemByName : ISdcReference
    {
        [JsonProperty("system", Required = Required.Always)]
        String System { get; set; }

    }
}
