/*
 * Declares the tolerance zone of one ASME feature control frame section. It holds a required
 * tolerance value, a zone shape and a material modifier, together with optional zone geometry,
 * per-unit extents, direction vectors and modifier flags.
 */
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

using ISdcVector3 = BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcASMEToleranceSection : ISdcSerializable
    {
        /// <summary>
        /// The only member here marked JsonRequired; if it is missing or null in the input,
        /// deserialization throws.
        /// </summary>
        [JsonProperty("tolerance")]
        [JsonRequired]
        double Tolerance { get; set; }

        /// <summary>
        /// A non-nullable enum with no null handling, so it is always written, even when never set.
        /// </summary>
        [JsonProperty("zoneShape")]
        SdcEnum_ZoneShape__SdcASMEToleranceSection ZoneShape { get; set; }

        [JsonProperty("polarZone", NullValueHandling = NullValueHandling.Ignore)]
        ISdcPolarToleranceZone PolarZone { get; set; }

        [JsonProperty("zoneShapeDirection", NullValueHandling = NullValueHandling.Ignore)]
        ISdcVector3 ZoneShapeDirection { get; set; }

        [JsonProperty("materialModifier")]
        SdcEnum_MaterialModifier__SdcASMEToleranceSection MaterialModifier { get; set; }

        /// <summary>
        /// Skipped when null, so an absent distance is not confused with zero.
        /// </summary>
        [JsonProperty("projectedZoneDistance", NullValueHandling = NullValueHandling.Ignore)]
        double? ProjectedZoneDistance { get; set; }

        [JsonProperty("unequallyDisposedDistance", NullValueHandling = NullValueHandling.Ignore)]
        double? UnequallyDisposedDistance { get; set; }

        [JsonProperty("profilePlaneFor2D", NullValueHandling = NullValueHandling.Ignore)]
        ISdcVector3 ProfilePlaneFor2D { get; set; }

        /// <summary>
        /// Nullable but not ignored, so an unset shape appears in the JSON as an explicit null.
        /// </summary>
        [JsonProperty("flatnessRegionShape")]
        SdcEnum_FlatnessRegionShape__SdcASMEToleranceSection? FlatnessRegionShape { get; set; }

        /// <summary>
        /// Both extents are skipped when null, so one can be given without the other.
        /// </summary>
        [JsonProperty("perUnitExtent1", NullValueHandling = NullValueHandling.Ignore)]
        double? PerUnitExtent1 { get; set; }

        [JsonProperty("perUnitExtent2", NullValueHandling = NullValueHandling.Ignore)]
        double? PerUnitExtent2 { get; set; }

        [JsonProperty("rectangularPerUnitVector", NullValueHandling = NullValueHandling.Ignore)]
        ISdcVector3 RectangularPerUnitVector { get; set; }

        /// <summary>
        /// This is the vector direction for straightness per unit relative to the active work plane
        /// </summary>
        [JsonProperty("straightnessWorkplaneVector", NullValueHandling = NullValueHandling.Ignore)]
        ISdcVector3 StraightnessWorkplaneVector { get; set; }

        /// <summary>
        /// Nullable flags omitted when null, so an absent flag stays distinct from false.
        /// </summary>
        [JsonProperty("hasFreeStateModifier", NullValueHandling = NullValueHandling.Ignore)]
        bool? HasFreeStateModifier { get; set; }

        [JsonProperty("hasTangentPlaneModifier", NullValueHandling = NullValueHandling.Ignore)]
        bool? HasTangentPlaneModifier { get; set; }
    }
}
