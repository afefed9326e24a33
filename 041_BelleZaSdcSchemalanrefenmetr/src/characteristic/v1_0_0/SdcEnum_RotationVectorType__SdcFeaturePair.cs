/*
 * The ways a feature pair's rotation vector is chosen, written by name; YZPlane is the zero
 * default.
 */
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_RotationVectorType__SdcFeaturePair
    {
        YZPlane,
        ZXPlane,
        XYPlane,
        Vector,
        Natural,
    }
}
