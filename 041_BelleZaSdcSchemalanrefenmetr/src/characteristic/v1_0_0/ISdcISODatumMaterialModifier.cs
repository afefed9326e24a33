/*
 * Wraps a single material modifier enum value in its own JSON object; the value is always written.
 */
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcISODatumMaterialModifier : ISdcSerializable
    {
        [JsonProperty("iSODatumMaterialModifier")]
        SdcEnum_ISODatumMaterialModifier__SdcISODatumMaterialModifier ISODatumMaterialModifier { get; set; }
    }
}
