/*
 * Defines a KPI as a required metric quantity, target measure, evaluating expression and
 * description; every key must be present and non-null in JSON.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.tst.v1_0_0;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.tst.v1_0_0
{
    [JsonObject]
    public partial interface ISdcKPI : ISdcBusinessEntity
    {
        [JsonProperty("metric", Required = Required.Always)]
        ISdcQuantity Metric { get; set; }


        /// <summary>
        /// Typed as the abstract simple measure, so a target may be any implementation of it.
        /// </summary>
        [JsonProperty("target", Required = Required.Always)]
        ISdcSimpleMeasureAbstract Target { get; set; }


        [JsonProperty("evaluator", Required = Required.Always)]
        ISdcExpression Evaluator { get; set; }


        [JsonProperty("description", Required = Required.Always)]
        String Description { get; set; }

    }
}
