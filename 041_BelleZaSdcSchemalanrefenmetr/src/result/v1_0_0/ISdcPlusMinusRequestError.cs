using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
    [JsonObject]
    public partial interface ISdcPlusMinusRequestError : lanrefen.generated.ISdcSerializable, ICloneable {
        // Note: The primary error code
        [JsonProperty("errorCode", Required=Required.Always)]
        ISdcPlusMinusToleranceErrorCode ErrorCode { get; set; }

        // Note: Additional information corresponding to the error we might want to show to the user
        [JsonProperty("errorString", NullValueHandling=NullValueHandling.Ignore)]
        string ErrorString { get; set; }

        // Note: The tuple of the feature most actively involved in the failed validation (if any)
        [JsonProperty("featureError", NullValueHandling=NullValueHandling.Ignore)]
        ISdcResultTuple FeatureError { get; set; }

        // Note: The tuple corresponding to the tolerance most actively involved in the failed validation (if any)
        [JsonProperty("toleranceError", NullValueHandling=NullValueHandling.Ignore)]
        ISdcResultTuple ToleranceError { get; set; }

    }
}
