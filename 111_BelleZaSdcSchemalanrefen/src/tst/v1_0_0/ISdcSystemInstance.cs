/*
 * Describes a system instance for a test: required notes and test reference, plus an optional
 * component instance and produced output that are dropped from JSON when null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.tst.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.tst.v1_0_0
{
    [JsonObject]
    public partial interface ISdcSystemInstance : ISdcBusinessEntity
    {
        /// <summary>
        /// Because nulls are ignored, the key is absent from the output rather than null.
        /// </summary>
        [JsonProperty("componentInstance", NullValueHandling = NullValueHandling.Ignore)]
        ISdcComponentInstance ComponentInstance { get; set; }


        [JsonProperty("notes", Required = Required.Always)]
        ISdcComment Notes { get; set; }


        [JsonProperty("produces", NullValueHandling = NullValueHandling.Ignore)]
        ISdcProduces Produces { get; set; }


        [JsonProperty("test", Required = Required.Always)]
        SdcTest__Ref Test { get; set; }

    }
}
