/*
 * Adds one optional map of artifacts, keyed by string and typed as the abstract business entity,
 * to the business entity members.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.tst.rep.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.tst.rep.v1_0_0
{
    [JsonObject]
    public partial interface ISdcRepresentation : ISdcBusinessEntity
    {
        [JsonProperty("artifacts", Required = Required.Default)]
        Dictionary<String, ISdcBusinessEntityAbstract> Artifacts { get; set; }

    }
}
