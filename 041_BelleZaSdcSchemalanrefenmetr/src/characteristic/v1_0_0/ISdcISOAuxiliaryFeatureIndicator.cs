/*
 * Declares an ISO auxiliary feature indicator: a type enum, an optional orientation type, a
 * required datum cell and an optional angle omitted when null.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcISOAuxiliaryFeatureIndicator : ISdcSerializable
    {
        [JsonProperty("auxiliaryFeatureType")]
        SdcEnum_AuxiliaryFeatureType__SdcISOAuxiliaryFeatureIndicator AuxiliaryFeatureType { get; set; }

        /// <summary>
        /// Nullable without NullValueHandling.Ignore, so an unset orientation is written as null.
        /// </summary>
        [JsonProperty("orientationType")]
        SdcEnum_OrientationType__SdcISOAuxiliaryFeatureIndicator? OrientationType { get; set; }

        [JsonProperty("datumCell")]
        [JsonRequired]
        ISdcISOAuxiliaryIndicatorDatumCell DatumCell { get; set; }

        [JsonProperty("definedAngle", NullValueHandling = NullValueHandling.Ignore)]
        double? DefinedAngle { get; set; }
    }
}
