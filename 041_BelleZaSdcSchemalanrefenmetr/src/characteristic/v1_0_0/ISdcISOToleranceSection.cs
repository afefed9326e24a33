/*
 * Defines the ISO tolerance section that a feature control frame holds as a JSON contract,
 * together with the enums its fields use and three ASME-tagged enums kept alongside. Only
 * Tolerance is required. Optional doubles, bools and vectors are dropped when null, while the
 * nullable enum fields and the enum lists carry no null handling and appear as JSON null when
 * unset. Every enum here is written by member name, even inside a list, because the converter is
 * attached to the enum type itself.
 */
using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using Newtonsoft.Json;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcISOToleranceSection
        : ISdcSerializable
    {
        /// <summary>
        /// A double can't be null, so this fails only when the key is absent on input; a zero
        /// tolerance passes.
        /// </summary>
        [JsonProperty("tolerance", Required = Required.Always)]
        public abstract double Tolerance { get; set; }
        /// <summary>
        /// This key is not required: absent input leaves the implementation's value, and an
        /// uninitialized one reads Planar.
        /// </summary>
        [JsonProperty("zoneShape")]
        public abstract SdcEnum_ZoneShape__SdcISOToleranceSection ZoneShape { get; set; }
        //GENERALS FOR ASME + ISO / & "ZONE SHAPE" FIELDS:
        [JsonProperty("nonUniformTolerance2", NullValueHandling = NullValueHandling.Ignore)]
        public abstract double? NonUniformTolerance2 { get; set; }
        /// <summary>
        /// The vector is omitted from the output whenever it is null.
        /// </summary>
        [JsonProperty("profilePoint1", NullValueHandling = NullValueHandling.Ignore)]
        public abstract ISdcVector3? ProfilePoint1 { get; set; }
        [JsonProperty("profilePoint2", NullValueHandling = NullValueHandling.Ignore)]
        public abstract ISdcVector3? ProfilePoint2 { get; set; }

        //ISO SPECIFIC FEATURES  (opposed to the GENERALS above)
        [JsonProperty("perUnitExtent1", NullValueHandling = NullValueHandling.Ignore)]
        public abstract double? PerUnitExtent1 { get; set; }
        /// <summary>
        /// Unlike the nullable doubles around it, this nullable enum has no NullValueHandling, so
        /// an unset value is written as null.
        /// </summary>
        [JsonProperty("perUnitDimensionType1")]
        public abstract SdcEnum_PerUnitDimensionType1__SdcISOToleranceSection? PerUnitDimensionType1 { get; set; }
        [JsonProperty("perUnitShapeType")]
        public abstract SdcEnum_PerUnitShapeType__SdcISOToleranceSection? PerUnitShapeType { get; set; }
        [JsonProperty("perUnitExtent2", NullValueHandling = NullValueHandling.Ignore)]
        public abstract double? PerUnitExtent2 { get; set; }
        /// <summary>
        /// This is a separate type with the same members as the first dimension type, so a value
        /// from one can't be assigned to the other without a cast.
        /// </summary>
        [JsonProperty("perUnitDimensionType2")]
        public abstract SdcEnum_PerUnitDimensionType2__SdcISOToleranceSection? PerUnitDimensionType2 { get; set; }
        /// <summary>
        /// The list is settable; a null list is written as JSON null, and each element is written
        /// by name, such as "CZ".
        /// </summary>
        [JsonProperty("combinationElements")]
        public abstract System.Collections.Generic.List<SdcEnum_CombinationElements__SdcISOToleranceSection> CombinationElements { get; set; }
        [JsonProperty("unequallyDisposedOffset", NullValueHandling = NullValueHandling.Ignore)]
        public abstract double? UnequallyDisposedOffset { get; set; }
        [JsonProperty("unequallyDisposedOffset2", NullValueHandling = NullValueHandling.Ignore)]
        public abstract double? UnequallyDisposedOffset2 { get; set; }
        [JsonProperty("constraintSpecificationElement")]
        public abstract System.Collections.Generic.List<SdcEnum_ConstraintSpecificationElement__SdcISOToleranceSection> ConstraintSpecificationElement { get; set; }
        /// <summary>
        /// The filter list is get-only, so deserialization can only fill a list the implementation
        /// already holds, and a null list is omitted.
        /// </summary>
        [JsonProperty("isoFilters", NullValueHandling = NullValueHandling.Ignore)]
        public abstract System.Collections.Generic.List<ISdcISOFilter> IsoFilters { get; }
        [JsonProperty("associatedTolerancedFeatureSymbol")]
        public abstract SdcEnum_AssociatedTolerancedFeatureSymbol__SdcISOToleranceSection? AssociatedTolerancedFeatureSymbol { get; set; }
        [JsonProperty("derivedFeatureSymbols")]
        public abstract System.Collections.Generic.List<SdcEnum_DerivedFeatureSymbols__SdcISOToleranceSection> DerivedFeatureSymbols { get; set; }
        [JsonProperty("projectedZoneTotalDistance", NullValueHandling = NullValueHandling.Ignore)]
        public abstract double? ProjectedZoneTotalDistance { get; set; }
        [JsonProperty("projectedZoneOffsetDistance", NullValueHandling = NullValueHandling.Ignore)]
        public abstract double? ProjectedZoneOffsetDistance { get; set; }
        [JsonProperty("referenceTolerancedFeatureSymbol")]
        public abstract SdcEnum_ReferenceTolerancedFeatureSymbol__SdcISOToleranceSection? ReferenceTolerancedFeatureSymbol { get; set; }
        [JsonProperty("parameterSpecificationElementSymbol")]
        public abstract SdcEnum_ParameterSpecificationElementSymbol__SdcISOToleranceSection? ParameterSpecificationElementSymbol { get; set; }
        /// <summary>
        /// Being a list, it can record several material modifiers together; an empty list is
        /// written as [].
        /// </summary>
        [JsonProperty("materialModifier")]
        public abstract System.Collections.Generic.List<SdcEnum_MaterialModifier__SdcISOToleranceSection> MaterialModifier { get; set; }
        /// <summary>
        /// A nullable bool keeps unset apart from false, and null is left out of the JSON.
        /// </summary>
        [JsonProperty("freeState", NullValueHandling = NullValueHandling.Ignore)]
        public abstract bool? FreeState { get; set; }
    }

    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ZoneShape__SdcISOToleranceSection
    {
        Planar,	//	NONE (Cylindrical or Spherical Tolerance ZONE omitted for point)
        Diameter,	//	DIAMETER (Cylindrical Tolerance ZONE)
        SphericalDiameter,	//	SPHDIA (Spherical Tolerance ZONE)
    }

    /*==== ISO Specific ====*/
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_PerUnitDimensionType1__SdcISOToleranceSection
    {
        Linear,
        Angular,
    }
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_PerUnitShapeType__SdcISOToleranceSection
    {
        Square,
        Rectangular,
        Circular,
    }
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_PerUnitDimensionType2__SdcISOToleranceSection
    {
        Linear,
        Angular,
    }

    /// <summary>
    /// This is distinct from the ASME material enum below; the two use different member names and
    /// can't be mixed without a cast.
    /// </summary>
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_MaterialModifier__SdcISOToleranceSection
    {
        RFS, //Regardless of material boundary (default)
        M, //Maximum material boundary (MMB)
        L, //Least material boundary (LMB)
        R, //Regardless of feature size (RFS)
    }
    /// <summary>
    /// It uses Rectangle where the ISO per-unit shape enum uses Rectangular, so the two serialize
    /// to different strings.
    /// </summary>
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_FlatnessRegionShape__SdcASMEToleranceSection
    {
        Square,
        Rectangle,
        Circular,
    }
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_MaterialModifier__SdcASMEToleranceSection
    {
        RMB, //Regardles of Material Boundary
        MMB, //Maximum material boundary
        LMB, //Least material boundary
    }
    /// <summary>
    /// It shares its first three member names with the ISO zone shape and adds RadialArc, which has
    /// no ISO counterpart here.
    /// </summary>
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ZoneShape__SdcASMEToleranceSection
    {
        Planar,	//	NONE (Cylindrical or Spherical Tolerance ZONE omitted for point)
        Diameter,	//	DIAMETER (Cylindrical Tolerance ZONE)
        SphericalDiameter,	//	SPHDIA (Spherical Tolerance ZONE)
        RadialArc, //	RADIAL (Circular Surface Element)
    }
}
