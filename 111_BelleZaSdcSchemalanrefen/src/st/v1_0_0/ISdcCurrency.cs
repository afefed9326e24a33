/*
 * Pairs a required double amount with a required unit string for a currency value; both keys must
 * be present and non-null when read.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.st.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.st.v1_0_0
{
    [JsonObject]
    public partial interface ISdcCurrency : ISdcSerializable
    {
        [JsonProperty("value", Required = Required.Always)]
        Double Value { get; set; }


        [JsonProperty("unit", Required = Required.Always)]
        String Unit { get; set; }

    }
}
