/*
 * A unit is an entity tied to a required quantity string and an optional list of unit system
 * references.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    [JsonObject]
    public partial interface ISdcUnit : ISdcEntity
    {
        // Quantity
        [JsonProperty("quantity", Required = Required.Always)]
        String Quantity { get; set; }


        /// <summary>
        /// Get-only list, filled in place on read and omitted on write when null.
        /// </summary>
        [JsonProperty("systems", NullValueHandling = NullValueHandling.Ignore)]
        List<SdcUnitSystem__Ref> Systems { get; }
    }
}
