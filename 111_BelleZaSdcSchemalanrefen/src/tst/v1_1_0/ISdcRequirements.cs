/*
 * Version 1.1.0 of the requirements type: the same optional KPI map plus a required description.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.tst.v1_1_0;
using BelleZa.SdcSchema.lanrefen.tst.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.tst.v1_1_0
{
    [JsonObject]
    public partial interface ISdcRequirements : ISdcBusinessEntity
    {
        /// <summary>
        /// Names the 1.0.0 KPI type in full, so the choice does not depend on the imported
        /// namespaces.
        /// </summary>
        [JsonProperty("kpis", Required = Required.Default)]
        Dictionary<String, BelleZa.SdcSchema.lanrefen.tst.v1_0_0.ISdcKPI> Kpis { get; set; }

        [JsonProperty("description", Required = Required.Always)]
        String Description { get; set; }
    }
}
