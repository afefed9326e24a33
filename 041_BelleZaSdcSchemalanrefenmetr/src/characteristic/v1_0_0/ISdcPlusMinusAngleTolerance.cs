/*
 * Describes an angle tolerance between feature pairs as JSON, holding the nominal, upper and lower
 * limits in radians, all required on input.
 */
using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcPlusMinusAngleTolerance
        : ISdcBaseCharacteristic
        , ISdcSerializable
    {
        /// <summary>
        /// The list is get-only; it is omitted when null and filled in place on deserialization.
        /// </summary>
        [JsonProperty("featurePairs", NullValueHandling = NullValueHandling.Ignore)]
        public abstract System.Collections.Generic.List<ISdcFeaturePair> FeaturePairs { get; }
        /// <summary>
        /// The value is in radians, not degrees: 90° is stored as about 1.5708.
        /// </summary>
        [JsonProperty("nominalRadians", Required = Required.Always)]
        public abstract double NominalRadians { get; set; }
        [JsonProperty("upperLimitRadians", Required = Required.Always)]
        public abstract double UpperLimitRadians { get; set; }
        [JsonProperty("lowerLimitRadians", Required = Required.Always)]
        public abstract double LowerLimitRadians { get; set; }
    }
}
