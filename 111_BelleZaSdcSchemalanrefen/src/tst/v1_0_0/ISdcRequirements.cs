/*
 * Holds requirements as an optional string-keyed map of KPIs; a null map is accepted on read and
 * written as JSON null.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.tst.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.tst.v1_0_0
{
    [JsonObject]
    public partial interface ISdcRequirements : ISdcBusinessEntity
    {
        [JsonProperty("kpis", Required = Required.Default)]
        Dictionary<String, ISdcKPI> Kpis { get; set; }

    }
}
