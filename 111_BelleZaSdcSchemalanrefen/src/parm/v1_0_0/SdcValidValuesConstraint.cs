using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  /// <summary>
  /// Constraint restricting a parameter to the values listed in a data frame.
  /// </summary>
  [JsonObject]
  public class SdcValidValuesConstraint : ISdcValidValuesConstraint, ISdcConstraint, ISdcBusinessEntityAbstract, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Type tag written alongside the data; readers match on this exact string, version included.
    /// </summary>
    [Newtonsoft.Json.JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:ValidValuesConstraint-1.0.0";
    [Newtonsoft.Json.JsonIgnore] public const string SdcBareTypeName = "ValidValuesConstraint";

    #region Properties

    /// <summary>
    /// Held as an interface, so the concrete data frame type must be recoverable when reading.
    /// </summary>
    [JsonProperty("validValues")]
    [JsonRequired]
    public ISdcDataFrame ValidValues { get; set; } = new SdcDataFrame();

    /// <summary>
    /// Defaults to the empty reference, the one built from an all-zero Guid, rather than null.
    /// </summary>
    [JsonProperty("parameters")]
    [JsonRequired]
    public SdcParameter__Ref Parameters { get; set; } = SdcParameter__Ref.Empty;

    //
    // Also include ALL from super, including overrides where type hardens
    //

    [JsonProperty("name")]
    [JsonRequired]
    public string Name { get; set; } = "";

    #endregion //Properties

    ///<inheritdoc />
    public virtual object Clone()
    {
      // The data frame is cloned; Parameters is a struct, so assigning it copies the value.
      return new SdcValidValuesConstraint {
        ValidValues = (ISdcDataFrame)ValidValues.Clone(),
        Parameters = Parameters,
        Name = Name
      };
    }

    /// <summary>
    /// Instance view of the static type tag, kept out of the JSON.
    /// </summary>
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
  }

  /// <summary>
  ///Reference type for SdcValidValuesConstraint.
  ///</summary>
  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcValidValuesConstraint__Ref>))]
  [JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcValidValuesConstraint__Ref: ISdc__Ref
  {
    /// <summary>
    /// The knuckle part of this reference.
    /// </summary>
    public const string Knuckle = "VALIDVALUESCONSTRAINT";

    /// <summary>
    /// Explicit cast from SdcConstraint__Ref to SdcValidValuesConstraint__Ref.
    /// </summary>
    public static explicit operator SdcValidValuesConstraint__Ref(SdcConstraint__Ref source)
    {
      // Stores the source string as is when it contains a colon, so the prefix is not checked
      // against this type.
      return new SdcValidValuesConstraint__Ref(source.AsString);
    }

    /// <summary>
    /// Implicit cast from SdcValidValuesConstraint__Ref to SdcConstraint__Ref.
    /// </summary>
    public static implicit operator SdcConstraint__Ref(SdcValidValuesConstraint__Ref source)
    {
      return new SdcConstraint__Ref(source.AsString);
    }



    /// <summary>
    /// Explicit cast from SdcBusinessEntityAbstract__Ref to SdcValidValuesConstraint__Ref.
    /// </summary>
    public static explicit operator SdcValidValuesConstraint__Ref(SdcBusinessEntityAbstract__Ref source)
    {
      return new SdcValidValuesConstraint__Ref(source.AsString);
    }

    /// <summary>
    /// Implicit cast from SdcValidValuesConstraint__Ref to SdcBusinessEntityAbstract__Ref.
    /// </summary>
    public static implicit operator SdcBusinessEntityAbstract__Ref(SdcValidValuesConstraint__Ref source)
    {
      return new SdcBusinessEntityAbstract__Ref(source.AsString);
    }

    /// <summary>
    /// Explicit cast from Sdc__Ref to SdcValidValuesConstraint__Ref.
    /// </summary>
    public static explicit operator SdcValidValuesConstraint__Ref(Sdc__Ref source)
    {
      return new SdcValidValuesConstraint__Ref(source.AsString);
    }

    /// <summary>
    /// Implicit cast from SdcValidValuesConstraint__Ref to Sdc__Ref.
    /// </summary>
    public static implicit operator Sdc__Ref(SdcValidValuesConstraint__Ref source)
    {
      return new Sdc__Ref(source.AsString);
    }
    
    /// <summary>
    /// Constructs a reference with the supplied string or guid.
    /// </summary>
    public SdcValidValuesConstraint__Ref(string value)
    {
      // A value with a colon is stored unchanged; a bare value gets the "VALIDVALUESCONSTRAINT:"
      // prefix.
      if (value.Contains(":"))
      {
        AsString = value;
        return;
      }
      // Throws on a null value because Contains is called first.
      AsString = "VALIDVALUESCONSTRAINT:" + value;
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
    public SdcValidValuesConstraint__Ref(Guid source)
    {
      // Same lowercase hyphenated Guid form as the string constructor yields for a bare Guid
      // string.
      AsString = "VALIDVALUESCONSTRAINT:" + source.ToString();
    }
    /// <summary>
    /// Constructs a new unique reference.
    /// </summary>
    public SdcValidValuesConstraint__Ref() : this(Guid.NewGuid())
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
    public static SdcValidValuesConstraint__Ref Empty = new SdcValidValuesConstraint__Ref(Guid.Empty);

    /// <summary>
    /// Operator equal.
    /// </summary>
    public static bool operator ==(SdcValidValuesConstraint__Ref lhs, SdcValidValuesConstraint__Ref rhs) => lhs.GuidString == rhs.GuidString;

    /// <summary>
    /// Operator not equal.
    /// </summary>
    public static bool operator !=(SdcValidValuesConstraint__Ref lhs, SdcValidValuesConstraint__Ref rhs) => lhs.GuidString != rhs.GuidString;

    /// <summary>
    /// Equals.
    /// </summary>
    public bool Equals(SdcValidValuesConstraint__Ref other) => GuidString == other.GuidString;

    /// <summary>
    /// Equals.
    /// </summary>
    public override bool Equals(object obj)
    {
      // References of other types never compare equal here, even when they share the Guid.
      if (obj is SdcValidValuesConstraint__Ref other)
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
    public static readonly Type TypeReferredTo = typeof(SdcValidValuesConstraint);
  }
}
