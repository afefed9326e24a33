/*
 * Carries one orientation-constraint flag as a JSON object whose single property is written by
 * enum name rather than by number.
 */
using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcISOOrientationConstraint
        : ISdcSerializable
    {
        [JsonProperty("iSOOrientationConstraint")]
        public abstract SdcEnum_ISOOrientationConstraint__SdcISOOrientationConstraint ISOOrientationConstraint { get; set; }
    }

    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ISOOrientationConstraint__SdcISOOrientationConstraint
    {
        /// <summary>
        /// This is the sole member and the zero value, so an unset property reads OrientationOnly.
        /// </summary>
        OrientationOnly,
    }
}
