/*
 * Lists a test's requirements as an optional string-keyed map; the type resolves to the 1.0.0
 * requirements, which have no description.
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
    public partial interface ISdcTest : ISdcBusinessEntity
    {
        [JsonProperty("requirements", Required = Required.Default)]
        Dictionary<String, ISdcRequirements> Requirements { get; set; }

    }
}
