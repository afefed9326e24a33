/*
 * Two enums for an ISO auxiliary feature indicator, both serialized by name: which kind of
 * auxiliary feature it is, and its orientation type.
 */
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_AuxiliaryFeatureType__SdcISOAuxiliaryFeatureIndicator
    {
        IntersectionPlane,
        OrientationPlane,
        DirectionFeature,
        CollectionPlane,
    }
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_OrientationType__SdcISOAuxiliaryFeatureIndicator
    {
        Parallel,
        Perpendicular,
        DefinedAngle,
        Symmetrical,
        Runout,
    }
}
