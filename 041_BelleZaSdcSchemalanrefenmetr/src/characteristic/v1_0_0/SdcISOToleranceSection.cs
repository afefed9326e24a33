/*
 * Holds one section of an ISO geometric tolerance. It has the tolerance value and zone shape, an
 * optional second tolerance, profile points, per-unit extents, unequal offsets and projected-zone
 * distances. It also has lists of enum symbols for combination, constraint, derived-feature and
 * material modifiers, and a list of ISO filters. Newtonsoft maps each member to a camelCase JSON
 * name, and only tolerance is required. The nullable doubles and the bool are dropped from output
 * when null, and Clone copies the section with its own profile points and filter list.
 */
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0 {

[JsonObject]
public class SdcISOToleranceSection : ISdcISOToleranceSection
{
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ISOToleranceSection-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "ISOToleranceSection";

    public SdcISOToleranceSection() {
    }

    /// <summary>
    /// The copy gets new vectors for the profile points and a new IsoFilters list, but the filters
    /// inside that list are the same instances. CombinationElements,
    /// ConstraintSpecificationElement, DerivedFeatureSymbols and MaterialModifier are assigned
    /// rather than copied, so the clone and this section hold the same four list objects and a
    /// change through either is seen by both. Doubles, bools and enums copy by value.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcISOToleranceSection {
            Tolerance = this.Tolerance,
            ZoneShape = this.ZoneShape,
            NonUniformTolerance2 = this.NonUniformTolerance2,
            ProfilePoint1 = this.ProfilePoint1 != null ? (ISdcVector3)((System.ICloneable)this.ProfilePoint1).Clone() : default,
            ProfilePoint2 = this.ProfilePoint2 != null ? (ISdcVector3)((System.ICloneable)this.ProfilePoint2).Clone() : default,
            PerUnitExtent1 = this.PerUnitExtent1,
            PerUnitDimensionType1 = this.PerUnitDimensionType1,
            PerUnitShapeType = this.PerUnitShapeType,
            PerUnitExtent2 = this.PerUnitExtent2,
            PerUnitDimensionType2 = this.PerUnitDimensionType2,
            CombinationElements = this.CombinationElements,
            UnequallyDisposedOffset = this.UnequallyDisposedOffset,
            UnequallyDisposedOffset2 = this.UnequallyDisposedOffset2,
            ConstraintSpecificationElement = this.ConstraintSpecificationElement,
            IsoFilters = this.IsoFilters.ToList(),
            AssociatedTolerancedFeatureSymbol = this.AssociatedTolerancedFeatureSymbol,
            DerivedFeatureSymbols = this.DerivedFeatureSymbols,
            ProjectedZoneTotalDistance = this.ProjectedZoneTotalDistance,
            ProjectedZoneOffsetDistance = this.ProjectedZoneOffsetDistance,
            ReferenceTolerancedFeatureSymbol = this.ReferenceTolerancedFeatureSymbol,
            ParameterSpecificationElementSymbol = this.ParameterSpecificationElementSymbol,
            MaterialModifier = this.MaterialModifier,
            FreeState = this.FreeState
        };
    }


    /// <summary>
    /// Required.Default lets the key be missing or null. Unlike IsoFilters, an explicit JSON null
    /// replaces the empty initial list with null.
    /// </summary>
    [JsonProperty("combinationElements", Required = Required.Default)]
    public List<SdcEnum_CombinationElements__SdcISOToleranceSection> CombinationElements { get; set; } = new List<SdcEnum_CombinationElements__SdcISOToleranceSection>();


    [JsonProperty("constraintSpecificationElement", Required = Required.Default)]
    public List<SdcEnum_ConstraintSpecificationElement__SdcISOToleranceSection> ConstraintSpecificationElement { get; set; } = new List<SdcEnum_ConstraintSpecificationElement__SdcISOToleranceSection>();


    /// <summary>
    /// NullValueHandling.Ignore skips a JSON null on read, so the empty initial list remains and
    /// Clone's ToList has a list to copy. An empty list is still written as [].
    /// </summary>
    [JsonProperty("isoFilters", NullValueHandling = NullValueHandling.Ignore)]
    public List<ISdcISOFilter> IsoFilters { get; set; } = new List<ISdcISOFilter>();


    [JsonProperty("derivedFeatureSymbols", Required = Required.Default)]
    public List<SdcEnum_DerivedFeatureSymbols__SdcISOToleranceSection> DerivedFeatureSymbols { get; set; } = new List<SdcEnum_DerivedFeatureSymbols__SdcISOToleranceSection>();


    [JsonProperty("materialModifier", Required = Required.Default)]
    public List<SdcEnum_MaterialModifier__SdcISOToleranceSection> MaterialModifier { get; set; } = new List<SdcEnum_MaterialModifier__SdcISOToleranceSection>();


    /// <summary>
    /// The one Required.Always member: reading fails with JsonSerializationException when tolerance
    /// is absent or null.
    /// </summary>
    [JsonProperty("tolerance", Required = Required.Always)]
    public double Tolerance { get; set; }


    /// <summary>
    /// Non-nullable enum. When the key is absent it keeps the enum's default value, and it is
    /// always written.
    /// </summary>
    [JsonProperty("zoneShape", Required = Required.Default)]
    public SdcEnum_ZoneShape__SdcISOToleranceSection ZoneShape { get; set; }


    /// <summary>
    /// Omitted from output when null, so an absent key and a null value read back the same way.
    /// </summary>
    [JsonProperty("nonUniformTolerance2", NullValueHandling = NullValueHandling.Ignore)]
    public double? NonUniformTolerance2 { get; set; }


    [JsonProperty("profilePoint1", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcVector3? ProfilePoint1 { get; set; }


    [JsonProperty("profilePoint2", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcVector3? ProfilePoint2 { get; set; }


    [JsonProperty("perUnitExtent1", NullValueHandling = NullValueHandling.Ignore)]
    public double? PerUnitExtent1 { get; set; }


    /// <summary>
    /// Nullable enums with Required.Default set no NullValueHandling of their own. Whether a null
    /// is written therefore follows the serializer settings, unlike the nullable doubles around
    /// them, which are always dropped when null.
    /// </summary>
    [JsonProperty("perUnitDimensionType1", Required = Required.Default)]
    public SdcEnum_PerUnitDimensionType1__SdcISOToleranceSection? PerUnitDimensionType1 { get; set; }


    [JsonProperty("perUnitShapeType", Required = Required.Default)]
    public SdcEnum_PerUnitShapeType__SdcISOToleranceSection? PerUnitShapeType { get; set; }


    [JsonProperty("perUnitExtent2", NullValueHandling = NullValueHandling.Ignore)]
    public double? PerUnitExtent2 { get; set; }


    [JsonProperty("perUnitDimensionType2", Required = Required.Default)]
    public SdcEnum_PerUnitDimensionType2__SdcISOToleranceSection? PerUnitDimensionType2 { get; set; }


    [JsonProperty("unequallyDisposedOffset", NullValueHandling = NullValueHandling.Ignore)]
    public double? UnequallyDisposedOffset { get; set; }


    [JsonProperty("unequallyDisposedOffset2", NullValueHandling = NullValueHandling.Ignore)]
    public double? UnequallyDisposedOffset2 { get; set; }


    [JsonProperty("associatedTolerancedFeatureSymbol", Required = Required.Default)]
    public SdcEnum_AssociatedTolerancedFeatureSymbol__SdcISOToleranceSection? AssociatedTolerancedFeatureSymbol { get; set; }


    [JsonProperty("projectedZoneTotalDistance", NullValueHandling = NullValueHandling.Ignore)]
    public double? ProjectedZoneTotalDistance { get; set; }


    [JsonProperty("projectedZoneOffsetDistance", NullValueHandling = NullValueHandling.Ignore)]
    public double? ProjectedZoneOffsetDistance { get; set; }


    [JsonProperty("referenceTolerancedFeatureSymbol", Required = Required.Default)]
    public SdcEnum_ReferenceTolerancedFeatureSymbol__SdcISOToleranceSection? ReferenceTolerancedFeatureSymbol { get; set; }


    [JsonProperty("parameterSpecificationElementSymbol", Required = Required.Default)]
    public SdcEnum_ParameterSpecificationElementSymbol__SdcISOToleranceSection? ParameterSpecificationElementSymbol { get; set; }


    /// <summary>
    /// Three states: null drops the key from the JSON, while false and true are written.
    /// </summary>
    [JsonProperty("freeState", NullValueHandling = NullValueHandling.Ignore)]
    public bool? FreeState { get; set; }

    /// <summary>
    /// Instance view of SdcStaticJsonType, the same for every section.
    /// </summary>
    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;

}

}
