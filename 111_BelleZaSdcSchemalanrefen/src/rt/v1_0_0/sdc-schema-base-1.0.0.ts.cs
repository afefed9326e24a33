/*
 * Declares JSON contracts for rich typed data: data values, details that attach expressions and
 * layouts, layouts built from named dimensions over sets, sets described by index schemes, and
 * simple measures. Each interface maps its properties to JSON names through Newtonsoft attributes
 * and extends ISdcSerializable and ICloneable. Objects link to one another through __Ref
 * properties or hold members typed by abstract interfaces. ISdcRichTypesCatalog gathers details,
 * layouts and sets into name-keyed dictionaries. The two enums are written as member names by
 * StringEnumConverter.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;
using ISdcReference = BelleZa.SdcSchema.lanrefen.uq.v1_0_0.ISdcReference;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
  [JsonObject]
  public interface ISdcDataValueInt : ISdcDataReference, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Required.Always makes Newtonsoft reject JSON where "value" is absent or null.
    /// </summary>
    [JsonProperty("value", Required = Required.Always)]
    int Value { get; set; }
  }

  [JsonObject]
  public interface ISdcDataValueString : ISdcDataReference, ISdcSerializable, ICloneable
  {
    [JsonProperty("value", Required = Required.Always)]
    string Value { get; set; }
  }

  [JsonObject]
  public interface ISdcDetails : ISdcDetailsAbstract, ISdcSerializable, ICloneable
  {
    [JsonProperty("name", Required = Required.Always)]
    string Name { get; set; }

    /// <summary>
    /// With NullValueHandling.Ignore, a null quantity is left out of written JSON and may be absent
    /// on input, unlike the required name and notes.
    /// </summary>
    [JsonProperty("quantity", NullValueHandling = NullValueHandling.Ignore)]
    ISdcExpression? Quantity { get; set; }

    [JsonProperty("notes", Required = Required.Always)]
    string Notes { get; set; }

    /// <summary>
    /// The list has no setter, so on read it can only be filled into an instance the getter
    /// returns; when it is null, "layout" is left out of output.
    /// </summary>
    [JsonProperty("layout", NullValueHandling = NullValueHandling.Ignore)]
    List<ISdcLayoutAbstract>? Layout { get; }
  }

  [JsonObject]
  public interface ISdcDetailsAugmented : ISdcDetailsAbstract, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Details points at an ISdcDetails by reference, while the required RangeSet below is typed by
    /// the abstract set interface, so the concrete set kind decides its shape.
    /// </summary>
    [JsonProperty("details", Required = Required.Always)]
    SdcDetails__Ref Details { get; set; }

    [JsonProperty("extensibleDimension", NullValueHandling = NullValueHandling.Ignore)]
    ISdcDimension? ExtensibleDimension { get; set; }

    [JsonProperty("rangeSet", Required = Required.Always)]
    ISdcSetAbstract RangeSet { get; set; }
  }

  [JsonObject]
  public interface ISdcDetailsReference : ISdcDetailsAbstract, ISdcSerializable, ICloneable
  {
    [JsonProperty("reference", Required = Required.Always)]
    SdcDetailsAbstract__Ref Reference { get; set; }
  }

  [JsonObject]
  public interface ISdcDimension : ISdcSerializable, ICloneable
  {
    [JsonProperty("set", Required = Required.Always)]
    SdcSetAbstract__Ref Set { get; set; }

    /// <summary>
    /// The nullable bool has three states; null drops "extensible" from output instead of writing
    /// false.
    /// </summary>
    [JsonProperty("extensible", NullValueHandling = NullValueHandling.Ignore)]
    bool? Extensible { get; set; }
  }

  /// <summary>
  /// Joins the data-object and business-entity hierarchies; ISdcDataReference is written fully
  /// qualified to select the rt type.
  /// </summary>
  [JsonObject]
  public interface ISdcDynamicValues : ISdcDataObject, ISdcDataObjectAbstract, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract, ISdcSerializable, ICloneable, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataReference
  {
    [JsonProperty("unit", NullValueHandling = NullValueHandling.Ignore)]
    ISdcReference? Unit { get; set; }

    [JsonProperty("hints", NullValueHandling = NullValueHandling.Ignore)]
    List<string>? Hints { get; }

    [JsonProperty("dataSet", NullValueHandling = NullValueHandling.Ignore)]
    ISdcAbstract? DataSet { get; set; }

    [JsonProperty("enum", NullValueHandling = NullValueHandling.Ignore)]
    List<string>? Enum { get; }

    [JsonProperty("range", NullValueHandling = NullValueHandling.Ignore)]
    List<string>? Range { get; }
  }

  [JsonObject]
  public interface ISdcIndexArray : ISdcIndexAbstract, ISdcSerializable, ICloneable
  {
    [JsonProperty("array", NullValueHandling = NullValueHandling.Ignore)]
    List<long>? Array { get; }
  }

  [JsonObject]
  public interface ISdcIndexCompartmented : ISdcIndexAbstract, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// No Required setting is given, so "index" may be missing; the values are abstract indices, so
    /// a compartmented index can nest further compartmented indices under names.
    /// </summary>
    [JsonProperty("index")]
    Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcIndexAbstract> Index { get; set; }
  }

  [JsonObject]
  public interface ISdcIndexRange : ISdcIndexAbstract, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// All three members are required longs; the contract itself sets no ordering or sign rule
    /// among start, end and step.
    /// </summary>
    [JsonProperty("start", Required = Required.Always)]
    long Start { get; set; }

    [JsonProperty("end", Required = Required.Always)]
    long End { get; set; }

    [JsonProperty("step", Required = Required.Always)]
    long Step { get; set; }
  }

  [JsonObject]
  public interface ISdcLayout : ISdcLayoutBase, ISdcLayoutAbstract, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Dimensions are keyed by name; each one names a set by reference and may mark it extensible.
    /// </summary>
    [JsonProperty("dimensions")]
    Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDimension> Dimensions { get; set; }
  }

  [JsonObject]
  public interface ISdcLayoutBase : ISdcLayoutAbstract, ISdcSerializable, ICloneable
  {
    [JsonProperty("name", Required = Required.Always)]
    string Name { get; set; }
  }

  [JsonObject]
  public interface ISdcLayoutCompartmented : ISdcLayout, ISdcLayoutBase, ISdcLayoutAbstract, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Because it extends ISdcLayout, a compartmented layout carries its own Dimensions plus named
    /// sub-layouts, and those may be of any layout kind.
    /// </summary>
    [JsonProperty("layouts")]
    Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcLayoutAbstract> Layouts { get; set; }
  }

  [JsonObject]
  public interface ISdcLayoutReference : ISdcLayoutAbstract, ISdcSerializable, ICloneable
  {
    [JsonProperty("layout", Required = Required.Always)]
    SdcLayoutBase__Ref Layout { get; set; }
  }

  [JsonObject]
  public interface ISdcRichTypesCatalog : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// The catalog is the keyed store for details, layouts and sets; none of the three maps is
    /// marked required.
    /// </summary>
    [JsonProperty("details")]
    Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDetails> Details { get; set; }

    [JsonProperty("layouts")]
    Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcLayout> Layouts { get; set; }

    [JsonProperty("sets")]
    Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcSet> Sets { get; set; }
  }

  [JsonObject]
  public interface ISdcSet : ISdcSetBase, ISdcSerializable, ICloneable
  {
    [JsonProperty("index", NullValueHandling = NullValueHandling.Ignore)]
    ISdcIndexAbstract? Index { get; set; }

    /// <summary>
    /// Subsets holds ISdcSetBase values, so an entry may be a serialized set or a full set with its
    /// own subsets.
    /// </summary>
    [JsonProperty("subsets")]
    Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcSetBase> Subsets { get; set; }
  }

  [JsonObject]
  public interface ISdcSetBase : ISdcSerializable, ICloneable
  {
    [JsonProperty("name", Required = Required.Always)]
    string Name { get; set; }

    /// <summary>
    /// Every set kind derived from ISdcSetBase, including ISdcSet and ISdcSetSerialized, must name
    /// the set it is a subset of.
    /// </summary>
    [JsonProperty("isSubsetOf", Required = Required.Always)]
    SdcSet__Ref IsSubsetOf { get; set; }
  }

  [JsonObject]
  public interface ISdcSetReference : ISdcSetAbstract, ISdcSerializable, ICloneable
  {
    [JsonProperty("set", Required = Required.Always)]
    SdcSetBase__Ref Set { get; set; }
  }

  [JsonObject]
  public interface ISdcSetSerialized : ISdcSetBase, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Size is required while map may be absent; nothing here ties the map length to size.
    /// </summary>
    [JsonProperty("size", Required = Required.Always)]
    long Size { get; set; }

    [JsonProperty("map", NullValueHandling = NullValueHandling.Ignore)]
    List<long>? Map { get; }
  }

  [JsonObject]
  public interface ISdcSimpleMeasureAbstract : ISdcSerializable, ICloneable
  {
    [JsonProperty("value", Required = Required.Always)]
    double Value { get; set; }

    [JsonProperty("unitSystem", Required = Required.Always)]
    string UnitSystem { get; set; }
  }

  [JsonObject]
  public interface ISdcSimpleMeasures3Abstract : ISdcSimpleMeasuresAbstract, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Although the array type is non-nullable, Ignore drops "value" from output when it is null;
    /// with no setter, the array cannot be replaced through this interface.
    /// </summary>
    [JsonProperty("value", NullValueHandling = NullValueHandling.Ignore)]
    double[] Value { get; }
  }

  [JsonObject]
  public interface ISdcSimpleMeasuresAbstract : ISdcSerializable, ICloneable
  {
    [JsonProperty("unitSystem", Required = Required.Always)]
    string UnitSystem { get; set; }
  }

  /// <summary>
  /// StringEnumConverter writes member names such as "Float" instead of their numbers; by default
  /// it still accepts integers on input.
  /// </summary>
  [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
  public enum SdcEnum_ComponentType__SdcBufferAccessor
  {
    /// <summary>
    /// Zero is default(enum), so an unset field of this type serializes as this member's name.
    /// </summary>
    __ConverterAutoGeneratedValue = 0,
    SignedByte = 5120,
    UnsignedByte = 5121,
    SignedShort = 5122,
    UnsignedShort = 5123,
    UnsignedInt = 5125,
    Float = 5126,
  }

  [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
  public enum SdcEnum_Type__SdcDataPoint
  {
    Field = 0,
    Product = 1,
    Quotient = 2,
  }
}
