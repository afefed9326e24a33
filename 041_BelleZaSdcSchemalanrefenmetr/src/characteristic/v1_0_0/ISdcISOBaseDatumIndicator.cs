using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// ISO datum indicator; only the material modifier and the common flag are required.
    /// </summary>
    [JsonObject]
    public interface ISdcISOBaseDatumIndicator : ISdcSerializable
    {
        [JsonProperty("materialModifier")]
        [JsonRequired]
        ISdcISODatumMaterialModifier MaterialModifier { get; set; }

        /// <summary>
        /// All optional modifiers and constraints are omitted from JSON when null.
        /// </summary>
        [JsonProperty("projectedDistance", NullValueHandling = NullValueHandling.Ignore)]
        double? ProjectedDistance { get; set; }

        [JsonProperty("sectionModifier", NullValueHandling = NullValueHandling.Ignore)]
        ISdcISOSectionModifier SectionModifier { get; set; }

        [JsonProperty("datumSituationFeature", NullValueHandling = NullValueHandling.Ignore)]
        ISdcISODatumSituationFeature DatumSituationFeature { get; set; }

        [JsonProperty("orientationConstraint", NullValueHandling = NullValueHandling.Ignore)]
        ISdcISOOrientationConstraint OrientationConstraint { get; set; }

        [JsonProperty("distanceConstraint", NullValueHandling = NullValueHandling.Ignore)]
        ISdcISODistanceConstraint DistanceConstraint { get; set; }

        /// <summary>
        /// A common feature, a.k.a., multi-datum, is indicated in a feature control frame as a dash separated datum reference composed
        /// of two or more datum indicators. <br/>
        /// It is represented by setting the CfModifier bool to true indicating that the subsequent datum indicators `next` relation link to
        /// the this datum are to be associated with this common datum.
        /// </summary>
        [JsonProperty("cfModifier")]
        [JsonRequired]
        bool CfModifier { get; set; }
    }
}
