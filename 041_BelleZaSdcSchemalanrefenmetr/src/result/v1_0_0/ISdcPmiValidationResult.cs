using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
    /// <summary>
    ///     Object that records the validation result of a particular PMI.
    /// </summary>
    [JsonObject]
    public partial interface ISdcPmiValidationResult : lanrefen.generated.ISdcSerializable, ICloneable {

        /// <summary>
        ///     The name of the PMI that this result corresponds to.
        /// </summary>
        [JsonProperty("pmiName", Required=Required.Always)]
        string PmiName { get; set; }

        /// <summary>
        ///     A code enumerating error associations as defined in ASME Y14.5-2018
        /// </summary>
        [JsonProperty("asmeErrorCode", Required=Required.Always)]
        ISdcASMEGdtErrorCode AsmeErrorCode { get; set; }

        /// <summary>
        ///     A code enumerating error associations as defined in ISO 1101:2017
        /// </summary>
        [JsonProperty("isoErrorCode", Required=Required.Always)]
        ISdcISOGdtErrorCode IsoErrorCode { get; set; }

        /// <summary>
        ///     A code enumerating error associations as defined in ISO 17450-1:2011
        /// </summary>
        [JsonProperty("plusMinusErrorCode", Required=Required.Always)]
        ISdcPlusMinusToleranceErrorCode PlusMinusErrorCode { get; set; }

        /// <summary>
        ///     Optional extended error string to provide background on the failed PMI
        /// </summary>
        [JsonProperty("errorString", NullValueHandling=NullValueHandling.Ignore)]
        string ErrorString { get; set; }

    }
}
