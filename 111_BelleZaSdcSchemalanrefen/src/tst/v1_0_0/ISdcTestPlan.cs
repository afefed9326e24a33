/*
 * Holds a test plan as two optional string-keyed maps, one of test suites and one of
 * representations from the rep namespace. It extends only the serializable interface, not the
 * business entity.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.tst.v1_0_0;
using BelleZa.SdcSchema.lanrefen.tst.rep.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.tst.v1_0_0
{
    [JsonObject]
    public partial interface ISdcTestPlan : ISdcSerializable
    {
        [JsonProperty("suites", Required = Required.Default)]
        Dictionary<String, ISdcTestSuite> Suites { get; set; }


        [JsonProperty("reps", Required = Required.Default)]
        Dictionary<String, ISdcRepresentation> Reps { get; set; }

    }
}
