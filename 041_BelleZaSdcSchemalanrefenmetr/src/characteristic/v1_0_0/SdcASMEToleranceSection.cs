/*
 * Holds one tolerance specification as a JSON-mapped object: a required numeric tolerance, two
 * enums, and optional distances, flags, a polar zone and direction vectors. Value members are
 * copied directly by Clone. Each non-null vector and the polar zone are copied through its own
 * Clone, so the copy does not hold the source's nested instances.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// Specialized tolerance section class for ASME Y14.5
    /// </summary>
    [JsonObject]
    public class SdcASMEToleranceSection : ISdcASMEToleranceSection, ISdcSerializable, ICloneable
    {
        /// <summary>
        /// This is the full schema type string, including prefix and version, and SdcJsonType
        /// returns it for every instance. SdcBareTypeName holds the same name without the prefix
        /// and the version.
        /// </summary>
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ASMEToleranceSection-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "ASMEToleranceSection";
        public SdcASMEToleranceSection()
        {
        }

        /// <summary>
        /// Each reference-typed member is cast to ICloneable before cloning. An assigned vector or
        /// polar zone whose runtime type lacks ICloneable makes this throw InvalidCastException.
        /// Members that are null stay null.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcASMEToleranceSection
            {
                Tolerance = Tolerance,
                ZoneShape = ZoneShape,
                PolarZone = (PolarZone != null) ? (ISdcPolarToleranceZone) ((ICloneable) PolarZone).Clone() : null,
                ZoneShapeDirection = (ZoneShapeDirection != null) ? (mt.v1_0_0.ISdcVector3) ((ICloneable) ZoneShapeDirection).Clone() : null,
                MaterialModifier = MaterialModifier,
                ProjectedZoneDistance = ProjectedZoneDistance,
                UnequallyDisposedDistance = UnequallyDisposedDistance,
                ProfilePlaneFor2D = (ProfilePlaneFor2D != null) ? (mt.v1_0_0.ISdcVector3) ((ICloneable) ProfilePlaneFor2D).Clone() : null,
                FlatnessRegionShape = FlatnessRegionShape,
                PerUnitExtent1 = PerUnitExtent1,
                PerUnitExtent2 = PerUnitExtent2,
                RectangularPerUnitVector = (RectangularPerUnitVector != null) ? (mt.v1_0_0.ISdcVector3) ((ICloneable) RectangularPerUnitVector).Clone() : null,
                StraightnessWorkplaneVector = (StraightnessWorkplaneVector != null) ? (mt.v1_0_0.ISdcVector3) ((ICloneable) StraightnessWorkplaneVector).Clone() : null,
                HasFreeStateModifier = HasFreeStateModifier,
                HasTangentPlaneModifier = HasTangentPlaneModifier
            };
        }

        /// <summary>
        /// Newtonsoft fails when reading JSON that has no "tolerance" key. A new instance holds 0
        /// until this is set.
        /// </summary>
        [JsonRequired]
        [JsonProperty("tolerance")]
        public double Tolerance { get; set; }

        /// <summary>
        /// Not required and not nullable, so JSON that omits "zoneShape" leaves the enum's zero
        /// value.
        /// </summary>
        [JsonProperty("zoneShape")]
        public SdcEnum_ZoneShape__SdcASMEToleranceSection ZoneShape { get; set; }

        /// <summary>
        /// Null on a new instance. NullValueHandling.Ignore leaves the key out of written JSON
        /// while it is unset.
        /// </summary>
        [JsonProperty("polarZone", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcPolarToleranceZone PolarZone { get; set; }

        [JsonProperty("zoneShapeDirection", NullValueHandling = NullValueHandling.Ignore)]
        public mt.v1_0_0.ISdcVector3 ZoneShapeDirection { get; set; }

        /// <summary>
        /// As with ZoneShape, an omitted "materialModifier" leaves the zero value, which cannot be
        /// told apart from an explicit one.
        /// </summary>
        [JsonProperty("materialModifier")]
        public SdcEnum_MaterialModifier__SdcASMEToleranceSection MaterialModifier { get; set; }

        /// <summary>
        /// Nullable so that an absent distance, which is null and left out of the JSON, differs
        /// from an explicit 0.
        /// </summary>
        [JsonProperty("projectedZoneDistance", NullValueHandling = NullValueHandling.Ignore)]
        public double? ProjectedZoneDistance { get; set; }

        [JsonProperty("unequallyDisposedDistance", NullValueHandling = NullValueHandling.Ignore)]
        public double? UnequallyDisposedDistance { get; set; }

        [JsonProperty("profilePlaneFor2D", NullValueHandling = NullValueHandling.Ignore)]
        public mt.v1_0_0.ISdcVector3 ProfilePlaneFor2D { get; set; }

        /// <summary>
        /// Unlike its neighbours, this nullable enum has no NullValueHandling, so the serializer
        /// settings decide whether an unset value is written as null.
        /// </summary>
        [JsonProperty("flatnessRegionShape")]
        public SdcEnum_FlatnessRegionShape__SdcASMEToleranceSection? FlatnessRegionShape { get; set; }

        [JsonProperty("perUnitExtent1", NullValueHandling = NullValueHandling.Ignore)]
        public double? PerUnitExtent1 { get; set; }

        [JsonProperty("perUnitExtent2", NullValueHandling = NullValueHandling.Ignore)]
        public double? PerUnitExtent2 { get; set; }

        [JsonProperty("rectangularPerUnitVector", NullValueHandling = NullValueHandling.Ignore)]
        public mt.v1_0_0.ISdcVector3 RectangularPerUnitVector { get; set; }

        [JsonProperty("straightnessWorkplaneVector", NullValueHandling = NullValueHandling.Ignore)]
        public mt.v1_0_0.ISdcVector3 StraightnessWorkplaneVector { get; set; }

        /// <summary>
        /// This is a three-state flag: null means not stated and is omitted from the JSON, which
        /// differs from an explicit false.
        /// </summary>
        [JsonProperty("hasFreeStateModifier", NullValueHandling = NullValueHandling.Ignore)]
        public bool? HasFreeStateModifier { get; set; }

        [JsonProperty("hasTangentPlaneModifier", NullValueHandling = NullValueHandling.Ignore)]
        public bool? HasTangentPlaneModifier { get; set; }

        /// <summary>
        /// Gives instance access to SdcStaticJsonType and is kept out of the JSON body.
        /// </summary>
        [JsonIgnore] public string SdcJsonType =>
            SdcStaticJsonType;
    }
}
