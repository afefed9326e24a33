/*
 * Holds auxiliary feature indicator data: a feature type enum, an optional orientation, a required
 * datum cell and an optional defined angle. The datum cell is built with the object, and Clone
 * duplicates it through ICloneable. The other members are copied by value.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// ISO Auxiliary Feature Indicator Information.
    /// </summary>
    [JsonObject]
    public class SdcISOAuxiliaryFeatureIndicator : ISdcISOAuxiliaryFeatureIndicator, ISdcSerializable, ICloneable
    {
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISOAuxiliaryFeatureIndicator-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "ISOAuxiliaryFeatureIndicator";
        /// <summary>
        /// Required, and never null on a new instance. Clone casts it to ICloneable without a null
        /// check, so it must stay assigned.
        /// </summary>
        [JsonRequired]
        [JsonProperty("datumCell")]
        public ISdcISOAuxiliaryIndicatorDatumCell DatumCell { get; set; } = new SdcISOAuxiliaryIndicatorDatumCell();
        public SdcISOAuxiliaryFeatureIndicator()
        {
        }

        public virtual object Clone()
        {
            return new SdcISOAuxiliaryFeatureIndicator
            {
                AuxiliaryFeatureType = AuxiliaryFeatureType,
                OrientationType = OrientationType,
                DatumCell = (ISdcISOAuxiliaryIndicatorDatumCell) ((ICloneable) DatumCell).Clone(),
                DefinedAngle = DefinedAngle
            };
        }

        [JsonProperty("auxiliaryFeatureType")]
        public SdcEnum_AuxiliaryFeatureType__SdcISOAuxiliaryFeatureIndicator AuxiliaryFeatureType { get; set; }

        /// <summary>
        /// Nullable, but unlike DefinedAngle it has no NullValueHandling, so the serializer
        /// settings decide whether an unset value is written.
        /// </summary>
        [JsonProperty("orientationType")]
        public SdcEnum_OrientationType__SdcISOAuxiliaryFeatureIndicator? OrientationType { get; set; }

        [JsonProperty("definedAngle", NullValueHandling = NullValueHandling.Ignore)]
        public double? DefinedAngle { get; set; }

        [JsonIgnore] public string SdcJsonType =>
            SdcStaticJsonType;
    }
}
