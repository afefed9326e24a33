/*
 * ASME size-tolerance shape symbols, serialized by name and matching the ISO size-tolerance shape
 * names.
 */
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ShapeSymbol__SdcASMESizeTolerance
    {
        Planar,
        Diameter,
        SphericalDiameter,
    }
}
