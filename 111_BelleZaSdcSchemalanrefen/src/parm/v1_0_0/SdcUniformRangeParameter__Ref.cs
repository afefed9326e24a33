using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
#if false // another version of the class: SdcUniformRangeParameter.cs is built, it implements ISdcUniformRangeParameter
  /// <summary>
  /// Parameter whose value is a single numeric range; serialized opt-in, so only members marked
  /// JsonProperty reach the JSON.
  /// </summary>
  [Serializable]
  [JsonObject(MemberSerialization.OptIn)]
  public class SdcUniformRangeParameter : ISdcUniformRangeParameter, ISdcParameter, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Type tag written alongside the data; it names the schema package, bare type and schema
    /// version, so a change here changes what readers match on.
    /// </summary>
    [Newtonsoft.Json.JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:UniformRangeParameter-1.0.0";
    [Newtonsoft.Json.JsonIgnore] public const string SdcBareTypeName = "UniformRangeParameter";

    #region Properties

    /// <summary>
    /// Required: deserialization fails if "rangeType" is absent from the input.
    /// </summary>
    [JsonProperty("rangeType")]
    [JsonRequired]
    public SdcEnum_RangeType__SdcUniformRangeParameter RangeType { get; set; }

    /// <summary>
    /// The key must be present, but an explicit null is accepted, so Range can be null after
    /// reading even though it defaults to a new instance.
    /// </summary>
    [JsonProperty("range", Required = Required.AllowNull)]
    [JsonRequired]
    public SdcRange1 Range { get; set; } = new SdcRange1();

    //
    // Also include ALL from super, including overrides where type hardens
    //

    [JsonProperty("name")]
    [JsonRequired]
    public string Name { get; set; } = "";

    /// <summary>
    /// Nullable here, so an absent "state" stays null rather than taking the enum's default value.
    /// </summary>
    [JsonProperty("state")]
    public SdcEnum_State__SdcParameter? State { get; set; }

    [JsonProperty("tolerance")]
    [JsonRequired]
    public ISdcTolerance Tolerance { get; set; } = new SdcTolerance();

    /// <summary>
    /// A null list is left out of the output entirely instead of being written as null.
    /// </summary>
    [JsonProperty("tags", NullValueHandling = NullValueHandling.Ignore)]
    public List<string>? Tags { get; set; } = new List<string>();

    [JsonProperty("description")]
    [JsonRequired]
    public string Description { get; set; } = "";

    [JsonProperty("label")]
    [JsonRequired]
    public string Label { get; set; } = "";

    /// <summary>
    /// Unlike Tags, a null dictionary is written out as an explicit null.
    /// </summary>
    [JsonProperty("properties")]
    public Dictionary<string, string>? Properties { get; set; } = new Dictionary<string, string>();

    [JsonProperty("activeAlternative")]
    [JsonRequired]
    public string ActiveAlternative { get; set; } = "";

    /// <summary>
    /// Values are held as the ISdcParameter interface, so the concrete type of each alternative
    /// must be recoverable when reading.
    /// </summary>
    [JsonProperty("alternatives")]
    public new Dictionary<string, ISdcParameter>? Alternatives { get; set; } = new Dictionary<string, ISdcParameter>();

    #endregion //Properties

    ///<inheritdoc />
    public virtual object Clone()
    {
      // Range is cloned, so editing Minimum or Maximum on the copy leaves the source alone. Tags
      // and Properties get fresh collections; Alternatives gets a new dictionary whose parameter
      // values are shared. A null Range and null collections stay null.
      return new SdcUniformRangeParameter {
        RangeType = RangeType,
        Range = (SdcRange1)Range?.Clone(),
        Name = Name,
        State = State,
        Tolerance = (ISdcTolerance)Tolerance.Clone(),
        Tags = Tags?.ToList(),
        Description = Description,
        Label = Label,
        Properties = Properties?.ToDictionary(entry => entry.Key, entry => entry.Value),
        ActiveAlternative = ActiveAlternative,
        Alternatives = Alternatives?.ToDictionary(entry => entry.Key, entry => entry.Value)
      };
    }

    /// <summary>
    /// Instance view of the static type tag; ignored so it is not serialized as data.
    /// </summary>
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
  }

#endif

  /// <summary>
  ///Reference type for SdcUniformRangeParameter.
  ///</summary>
  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcUniformRangeParameter__Ref>))]
  [JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcUniformRangeParameter__Ref: ISdc__Ref
  {
    /// <summary>
    /// The knuckle part of this reference.
    /// </summary>
    public const string Knuckle = "UNIFORMRANGEPARAMETER";

    /// <summary>
    /// Explicit cast from SdcParameter__Ref to SdcUniformRangeParameter__Ref.
    /// </summary>
    public static explicit operator SdcUniformRangeParameter__Ref(SdcParameter__Ref source)
    {
      // No check that the source string carries this type's prefix; a string already holding a
      // colon is kept as given.
      return new SdcUniformRangeParameter__Ref(source.AsString);
    }

    /// <summary>
    /// Implicit cast from SdcUniformRangeParameter__Ref to SdcParameter__Ref.
    /// </summary>
    public static implicit operator SdcParameter__Ref(SdcUniformRangeParameter__Ref source)
    {
      return new SdcParameter__Ref(source.AsString);
    }



    /// <summary>
    /// Explicit cast from SdcBusinessEntityAbstract__Ref to SdcUniformRangeParameter__Ref.
    /// </summary>
    public static explicit operator SdcUniformRangeParameter__Ref(SdcBusinessEntityAbstract__Ref source)
    {
      return new SdcUniformRangeParameter__Ref(source.AsString);
    }

    /// <summary>
    /// Implicit cast from SdcUniformRangeParameter__Ref to SdcBusinessEntityAbstract__Ref.
    /// </summary>
    public static implicit operator SdcBusinessEntityAbstract__Ref(SdcUniformRangeParameter__Ref source)
    {
      return new SdcBusinessEntityAbstract__Ref(source.AsString);
    }

    /// <summary>
    /// Explicit cast from Sdc__Ref to SdcUniformRangeParameter__Ref.
    /// </summary>
    public static explicit operator SdcUniformRangeParameter__Ref(Sdc__Ref source)
    {
      return new SdcUniformRangeParameter__Ref(source.AsString);
    }

    /// <summary>
    /// Implicit cast from SdcUniformRangeParameter__Ref to Sdc__Ref.
    /// </summary>
    public static implicit operator Sdc__Ref(SdcUniformRangeParameter__Ref source)
    {
      return new Sdc__Ref(source.AsString);
    }
    
    /// <summary>
    /// Constructs a reference with the supplied string or guid.
    /// </summary>
    public SdcUniformRangeParameter__Ref(string value)
    {
      // Any colon means the value is taken as already prefixed and stored unchanged, whatever
      // prefix it carries; otherwise the prefix is added, so "abc" becomes
      // "UNIFORMRANGEPARAMETER:abc".
      if (value.Contains(":"))
      {
        AsString = value;
        return;
      }
      // Throws on a null value because Contains is called first.
      AsString = "UNIFORMRANGEPARAMETER:" + value;
    }
    /// <summary>
    /// The Guid.
    /// </summary>
    [JsonIgnore]
    public Guid AsGuid => Guid.Parse(GuidString);

    /// <summary>
    /// The Guid as a string.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();
    /// <summary>
    /// Constructs a reference with the supplied string or guid.
    /// </summary>
    public SdcUniformRangeParameter__Ref(Guid source)
    {
      // Guid.ToString() gives the lowercase hyphenated form, so equal Guids always produce equal
      // strings.
      AsString = "UNIFORMRANGEPARAMETER:" + source.ToString();
    }
    /// <summary>
    /// Constructs a new unique reference.
    /// </summary>
    public SdcUniformRangeParameter__Ref() : this(Guid.NewGuid())
    { }

    /// <summary>
    /// The actual reference as a string.
    /// </summary>
    public string AsString { get; init; }

    /// <summary>
    /// Convert to string.
    /// </summary>
    public override string ToString()
    {
      return AsString;
    }

    /// <summary>
    /// Provides an empty reference to this type.
    /// </summary>
    public static SdcUniformRangeParameter__Ref Empty = new SdcUniformRangeParameter__Ref(Guid.Empty);

    /// <summary>
    /// Operator equal.
    /// </summary>
    public static bool operator ==(SdcUniformRangeParameter__Ref lhs, SdcUniformRangeParameter__Ref rhs) => lhs.GuidString == rhs.GuidString;

    /// <summary>
    /// Operator not equal.
    /// </summary>
    public static bool operator !=(SdcUniformRangeParameter__Ref lhs, SdcUniformRangeParameter__Ref rhs) => lhs.GuidString != rhs.GuidString;

    /// <summary>
    /// Equals.
    /// </summary>
    public bool Equals(SdcUniformRangeParameter__Ref other) => GuidString == other.GuidString;

    /// <summary>
    /// Equals.
    /// </summary>
    public override bool Equals(object obj)
    {
      // Only another reference of this exact struct type can be equal; other reference types
      // compare false even with the same Guid.
      if (obj is SdcUniformRangeParameter__Ref other)
        return Equals(other);
      return false;
    }

    /// <summary>
    /// Hash for this reference object.
    /// </summary>
    public override int GetHashCode()
    {
      // Hashes the text after the last colon only, like equality.
      return GuidString.GetHashCode();
    }

    /// <summary>
    /// Reveals referred to type
    /// </summary>
    public static readonly Type TypeReferredTo = typeof(SdcUniformRangeParameter);
  }
}
