/*
 * An ISO datum material modifier, written by name; RFS is the zero default.
 */
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ISODatumMaterialModifier__SdcISODatumMaterialModifier
    {
        RFS,
        M,
        L,
    }
}
