using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// An ISO feature control frame: the symbol and tolerance section are mandatory, while datums,
    /// auxiliary plane indicators and direction vectors are optional.
    /// </summary>
    [JsonObject]
    public interface ISdcISOFeatureControlFrame
        : ISdcBaseTolerance
        , ISdcBaseCharacteristic
        , ISdcSerializable
    {
        /// <summary>
        /// Required.Always makes deserialization throw when "symbol" is absent or null, so every
        /// frame must name its tolerance symbol.
        /// </summary>
        [JsonProperty("symbol", Required = Required.Always)]
        public abstract ISdcToleranceSymbol Symbol { get; set; }

        /// <summary>
        /// Required.Always as well: a frame without a tolerance section is rejected on read.
        /// </summary>
        [JsonProperty("toleranceSection", Required = Required.Always)]
        public abstract ISdcISOToleranceSection ToleranceSection { get; set; }

        /// <summary>
        /// Get-only, so Newtonsoft can only fill a list the implementation has already created; if
        /// the implementation leaves it null, incoming datum cells have nowhere to go.
        /// </summary>
        [JsonProperty("datumReferenceCells", NullValueHandling = NullValueHandling.Ignore)]
        public abstract System.Collections.Generic.List<ISdcISODatumReferenceCell> DatumReferenceCells { get; }

        /// <summary>
        /// The four plane indicators are independent and optional; a null value is left out of the
        /// JSON rather than written as null.
        /// </summary>
        [JsonProperty("intersectionPlaneIndicator", NullValueHandling = NullValueHandling.Ignore)]
        public abstract ISdcISOAuxiliaryFeatureIndicator? IntersectionPlaneIndicator { get; set; }

        [JsonProperty("orientationPlaneIndicator", NullValueHandling = NullValueHandling.Ignore)]
        public abstract ISdcISOAuxiliaryFeatureIndicator? OrientationPlaneIndicator { get; set; }

        [JsonProperty("directionPlaneIndicator", NullValueHandling = NullValueHandling.Ignore)]
        public abstract ISdcISOAuxiliaryFeatureIndicator? DirectionPlaneIndicator { get; set; }

        [JsonProperty("collectionPlaneIndicator", NullValueHandling = NullValueHandling.Ignore)]
        public abstract ISdcISOAuxiliaryFeatureIndicator? CollectionPlaneIndicator { get; set; }

        /// <summary>
        /// Optional direction vector, omitted from output when null.
        /// </summary>
        [JsonProperty("auxiliaryToleranceZoneDirection", NullValueHandling = NullValueHandling.Ignore)]
        public abstract ISdcVector3? AuxiliaryToleranceZoneDirection { get; set; }

        /// <summary>
        /// Optional direction for per-unit flatness, omitted when null.
        /// </summary>
        [JsonProperty("rectangularFlatnessPerUnitDirection", NullValueHandling = NullValueHandling.Ignore)]
        public abstract ISdcVector3? RectangularFlatnessPerUnitDirection { get; set; }

        /// <summary>
        /// No NullValueHandling here, so a null modifier is written as an explicit JSON null,
        /// unlike the indicator properties above.
        /// </summary>
        [JsonProperty("sectionModifier")]
        public abstract SdcEnum_SectionModifier__SdcISOFeatureControlFrame? SectionModifier { get; set; }
    }

    /// <summary>
    /// The same member names as SdcEnum_ISOSectionModifier__SdcISOSectionModifier; keep the two
    /// lists in step if either changes.
    /// </summary>
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_SectionModifier__SdcISOFeatureControlFrame
    {
        /// <summary>
        /// Any cross-section.
        /// </summary>
        ACS,
        /// <summary>
        /// Any longitudinal section.
        /// </summary>
        ALS,
    }
    /*==================================================================================================*/
    /*================================4.15.C.2.2 Associated toleranced feature symbol===================*/
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_AssociatedTolerancedFeatureSymbol__SdcISOToleranceSection
    {
        /// <summary>
        /// None is a real value and serializes as "None", which differs from leaving the property
        /// null.
        /// </summary>
        None,
        C, //Centre symmetry plane / axis of a toleranced centre feature
        G,
        N,
        T,
        X
    }
    /*==================================================================================================*/
    /*================================4.15.C.2.9 Combination element===================*/
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_CombinationElements__SdcISOToleranceSection
    {
        /// <summary>
        /// CombinationElements holds a list of these, so an empty list, a list holding only None
        /// and a null property are three distinct inputs.
        /// </summary>
        None,
        SZ,
        CZ,
        CZR,
    }
    /*==================================================================================================*/
    /*================================4.15.C.2.10 Constraint specification element======================*/
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ConstraintSpecificationElement__SdcISOToleranceSection
    {
        None,
        /// <summary>
        /// Together with the comments here, these values suggest this list is meant for composite
        /// frames.
        /// </summary>
        OZ, //Orientation constraint for composite feature control frame
        VA,//Variable angle analysis for distance variable or composite feature control frame
        /// <summary>
        /// This name also appears in SdcEnum_ISOOrientationConstraint__SdcISOOrientationConstraint;
        /// each one serializes independently as "OrientationOnly".
        /// </summary>
        OrientationOnly //4.15.C.2.14 Distance dimension specification and it is allowed only for composite feature control frames
    }
    /*==================================================================================================*/
    /*================================4.15.C.2.12 Derived Feature Symbols===================*/
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_DerivedFeatureSymbols__SdcISOToleranceSection
    {
        /// <summary>
        /// Used in a list, so None can sit alongside real symbols.
        /// </summary>
        None,
        A,
        P
    }
    /*==================================================================================================*/
    /*============================4.15.C.2.16 Parameter specification element===================*/
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ParameterSpecificationElementSymbol__SdcISOToleranceSection
    {
        /// <summary>
        /// The single-letter names are the JSON values themselves; do not expand them.
        /// </summary>
        None,
        P,
        V,
        T,
        Q,
    }
    /*==================================================================================================*/
    /*============================4.15.C.2.23 Reference toleranced feature symbol===================*/
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_ReferenceTolerancedFeatureSymbol__SdcISOToleranceSection
    {
        /// <summary>
        /// Several members share letters with the associated-feature enum (C, G, N, X), but the two
        /// are separate types and are not interchangeable.
        /// </summary>
        None,
        C, // Common symmetry plane / axis of the toleranced feature
        CE, //Extracted median point of a circular feature
        CI, //Integrated median point of a spherical feature
        G, //Extracted median element of the central feature
        GE,
        GI, //Integrated median points in point sets which are not circular/spherical central features
        N, //Outer boundary of the feature which is a convex envelope
        X, // Global  symmetry plane of the toleranced feature
    }
}
