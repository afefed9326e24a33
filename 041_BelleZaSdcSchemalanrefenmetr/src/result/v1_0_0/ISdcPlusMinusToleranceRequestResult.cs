/*
 * Carries the outcome of a plus-minus tolerance request as JSON: lists of distance and angle
 * tolerance results, plus one error code, an optional message, and the feature and dimension
 * tuples tied to the error. The result lists have no setters, so callers add to them rather than
 * replace them.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
    [JsonObject]
    public partial interface ISdcPlusMinusToleranceRequestResult : lanrefen.generated.ISdcSerializable, ICloneable {
        [JsonProperty("plusMinusDistanceToleranceResults", NullValueHandling=NullValueHandling.Ignore)]
        List<ISdcPlusMinusDistanceToleranceResult> PlusMinusDistanceToleranceResults { get; }

        [JsonProperty("plusMinusAngleToleranceResults", NullValueHandling=NullValueHandling.Ignore)]
        List<ISdcPlusMinusAngleToleranceResult> PlusMinusAngleToleranceResults { get; }

        /// <summary>
        /// Required.Always means the code must be present and non-null in the JSON, so even a
        /// successful result has to carry one.
        /// </summary>
        [JsonProperty("errorCode", Required=Required.Always)]
        ISdcPlusMinusToleranceErrorCode ErrorCode { get; set; }

        [JsonProperty("errorString", NullValueHandling=NullValueHandling.Ignore)]
        string ErrorString { get; set; }

        /// <summary>
        /// Unlike the optional tuples on the request error, both tuples here are Required.Always,
        /// so deserializing fails when either is missing or null.
        /// </summary>
        [JsonProperty("errorFeature", Required=Required.Always)]
        ISdcResultTuple ErrorFeature { get; set; }

        [JsonProperty("errorDimension", Required=Required.Always)]
        ISdcResultTuple ErrorDimension { get; set; }

    }
}
