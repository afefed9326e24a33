/*
 * A test suite gathers string-keyed maps of tests, system instances and requirements, plus
 * optional notes; null maps are written as null.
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
    public partial interface ISdcTestSuite : ISdcBusinessEntity
    {
        [JsonProperty("tests", Required = Required.Default)]
        Dictionary<String, ISdcTest> Tests { get; set; }


        [JsonProperty("systems", Required = Required.Default)]
        Dictionary<String, ISdcSystemInstance> Systems { get; set; }


        /// <summary>
        /// Unlike the required notes of a system instance, null suite notes are simply omitted.
        /// </summary>
        [JsonProperty("notes", NullValueHandling = NullValueHandling.Ignore)]
        ISdcComment Notes { get; set; }


        [JsonProperty("requirements", Required = Required.Default)]
        Dictionary<String, ISdcRequirements> Requirements { get; set; }

    }
}
