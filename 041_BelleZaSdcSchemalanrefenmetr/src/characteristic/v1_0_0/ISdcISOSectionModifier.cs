/*
 * Holds a section modifier as one enum property serialized by name, with the same two members as
 * the feature control frame's own section-modifier enum.
 */
using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcISOSectionModifier
        : ISdcSerializable
    {
        [JsonProperty("iSOSectionModifier")]
        public abstract SdcEnum_ISOSectionModifier__SdcISOSectionModifier ISOSectionModifier { get; set; }
    }

    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ISOSectionModifier__SdcISOSectionModifier
    {
        /// <summary>
        /// ACS is member zero, so an unset value reads ACS.
        /// </summary>
        ACS,
        ALS,
    }
}
