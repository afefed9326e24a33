/*
 * Declares a calculation operation that adds to the base operation a required calculation id,
 * lists of unsigned 64-bit node ids and reference node ids, and a list of bucket id strings.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [JsonObject]
    public interface ISdcCalculationOperation : ISdcBaseOperation
    {
        [JsonProperty("calculationId")]
        [JsonRequired]
        string CalculationId { get; set; }

        [JsonProperty("nodeIds", NullValueHandling = NullValueHandling.Ignore)]
        List<UInt64> NodeIds { get; }

        [JsonProperty("referenceNodeIds", NullValueHandling = NullValueHandling.Ignore)]
        List<UInt64> ReferenceNodeIds { get; }

        [JsonProperty("bucketIds", NullValueHandling = NullValueHandling.Ignore)]
        List<string> BucketIds { get; }

    }
}
