/*
 * Stores a point in time as a required double of milliseconds; the DateTime view is excluded from
 * JSON, so only the number round-trips.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.v1_0_0;



namespace BelleZa.SdcSchema.lanrefen.v1_0_0
{
    [JsonObject]
    public partial interface ISdcDateTime : ISdcSerializable
    {
        [JsonProperty("timestampMs", Required = Required.Always)]
        Double TimestampMs {get; set;}


        [JsonIgnore]
        DateTime AsDateTime { get; }
    }
}
