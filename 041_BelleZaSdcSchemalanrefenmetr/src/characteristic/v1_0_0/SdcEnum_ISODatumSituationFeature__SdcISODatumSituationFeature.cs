/*
 * Three datum situation feature codes serialized as their names, with PT as the zero default.
 */
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ISODatumSituationFeature__SdcISODatumSituationFeature
    {
        PT,
        SL,
        PL,
    }
}
