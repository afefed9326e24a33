/*
 * Records a value for a KPI: a reference to the KPI, the data object holding the value and the
 * parent component reference, all required.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.tst.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.tst.v1_0_0
{
    [JsonObject]
    public partial interface ISdcMeasure : ISdcBusinessEntity
    {
        [JsonProperty("kpiRef", Required = Required.Always)]
        SdcKPI__Ref KpiRef { get; set; }


        [JsonProperty("value", Required = Required.Always)]
        ISdcDataObject Value { get; set; }


        [JsonProperty("parent", Required = Required.Always)]
        SdcComponent__Ref Parent { get; set; }

    }
}
