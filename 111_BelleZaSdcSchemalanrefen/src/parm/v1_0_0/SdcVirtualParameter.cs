using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  /// <summary>
  /// Parameter that selects among named alternative parameters through ActiveAlternative.
  /// </summary>
  [JsonObject]
  public class SdcVirtualParameter : ISdcVirtualParameter, ISdcParameter, ISdcBusinessEntityAbstract, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Type tag written alongside the data; readers match on this exact string, version included.
    /// </summary>
    [Newtonsoft.Json.JsonIgnore] public const string SdcStaticJsonType = "lanrefen.parm:VirtualParameter-1.0.0";
    [Newtonsoft.Json.JsonIgnore] public const string SdcBareTypeName = "VirtualParameter";

    #region Properties

    /// <summary>
    /// Not nullable here, and Clone assumes it is non-null.
    /// </summary>
    [JsonProperty("alternatives")]
    public Dictionary<string, ISdcParameter> Alternatives { get; set; } = new Dictionary<string, ISdcParameter>();

    /// <summary>
    /// Required, so the key must appear in the input; an empty string is allowed.
    /// </summary>
    [JsonProperty("activeAlternative")]
    [JsonRequired]
    public string ActiveAlternative { get; set; } = "";

    //
    // Also include ALL from super, including overrides where type hardens
    //

    [JsonProperty("name")]
    [JsonRequired]
    public string Name { get; set; } = "";

    /// <summary>
    /// Not nullable here, so an absent "state" takes the enum's default value.
    /// </summary>
    [JsonProperty("state")]
    public SdcEnum_State__SdcParameter State { get; set; }

    /// <summary>
    /// Held as an interface and cloned deeply in Clone.
    /// </summary>
    [JsonProperty("tolerance")]
    [JsonRequired]
    public ISdcTolerance Tolerance { get; set; } = new SdcTolerance();

    /// <summary>
    /// A null list is left out of the output instead of being written as null.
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
    /// A null dictionary is written out as an explicit null.
    /// </summary>
    [JsonProperty("properties")]
    public Dictionary<string, string>? Properties { get; set; } = new Dictionary<string, string>();

    #endregion //Properties

    ///<inheritdoc />
    public virtual object Clone()
    {
      // Tags is read without a null check, so Clone throws if it was set or read in as null;
      // a null Properties stays null. Alternative parameter values are shared with the copy; only the
      // dictionary is new.
      return new SdcVirtualParameter {
        Alternatives = Alternatives.ToDictionary(entry => entry.Key, entry => entry.Value),
        ActiveAlternative = ActiveAlternative,
        Name = Name,
        State = State,
        Tolerance = (ISdcTolerance)Tolerance.Clone(),
        Tags = Tags.ToList(),
        Description = Description,
        Label = Label,
        Properties = Properties?.ToDictionary(entry => entry.Key, entry => entry.Value)
      };
    }

    /// <summary>
    /// Instance view of the static type tag, kept out of the JSON.
    /// </summary>
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
  }

  /// <summary>
  ///Reference type for SdcVirtualParameter.
  ///</summary>
  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcVirtualParameter__Ref>))]
  [JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcVirtualParameter__Ref: ISdc__Ref
  {
    /// <summary>
    /// The knuckle part of this reference.
    /// </summary>
    public const string Knuckle = "VIRTUALPARAMETER";

    /// <summary>
    /// Explicit cast from SdcParameter__Ref to SdcVirtualParameter__Ref.
    /// </summary>
    public static explicit operator SdcVirtualParameter__Ref(SdcParameter__Ref source)
    {
      // The source string is taken as is when it already holds a colon.
      return new SdcVirtualParameter__Ref(source.AsString);
    }

    /// <summary>
    /// Implicit cast from SdcVirtualParameter__Ref to SdcParameter__Ref.
    /// </summary>
    public static implicit operator SdcParameter__Ref(SdcVirtualParameter__Ref source)
    {
      return new SdcParameter__Ref(source.AsString);
    }



    /// <summary>
    /// Explicit cast from SdcBusinessEntityAbstract__Ref to SdcVirtualParameter__Ref.
    /// </summary>
    public static explicit operator SdcVirtualParameter__Ref(SdcBusinessEntityAbstract__Ref source)
    {
      return new SdcVirtualParameter__Ref(source.AsString);
    }

    /// <summary>
    /// Implicit cast from SdcVirtualParameter__Ref to SdcBusinessEntityAbstract__Ref.
    /// </summary>
    public static implicit operator SdcBusinessEntityAbstract__Ref(SdcVirtualParameter__Ref source)
    {
      return new SdcBusinessEntityAbstract__Ref(source.AsString);
    }

    /// <summary>
    /// Explicit cast from Sdc__Ref to SdcVirtualParameter__Ref.
    /// </summary>
    public static explicit operator SdcVirtualParameter__Ref(Sdc__Ref source)
    {
      return new SdcVirtualParameter__Ref(source.AsString);
    }

    /// <summary>
    /// Implicit cast from SdcVirtualParameter__Ref to Sdc__Ref.
    /// </summary>
    public static implicit operator Sdc__Ref(SdcVirtualParameter__Ref source)
    {
      return new Sdc__Ref(source.AsString);
    }
    
    /// <summary>
    /// Constructs a reference with the supplied string or guid.
    /// </summary>
    public SdcVirtualParameter__Ref(string value)
    {
      // A value with a colon is kept unchanged; a bare value gets the "VIRTUALPARAMETER:" prefix.
      if (value.Contains(":"))
      {
        AsString = value;
        return;
      }
      AsString = "VIRTUALPARAMETER:" + value;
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
    public SdcVirtualParameter__Ref(Guid source)
    {
      AsString = "VIRTUALPARAMETER:" + source.ToString();
    }
    /// <summary>
    /// Constructs a new unique reference.
    /// </summary>
    public SdcVirtualParameter__Ref() : this(Guid.NewGuid())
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
    public static SdcVirtualParameter__Ref Empty = new SdcVirtualParameter__Ref(Guid.Empty);

    /// <summary>
    /// Operator equal.
    /// </summary>
    public static bool operator ==(SdcVirtualParameter__Ref lhs, SdcVirtualParameter__Ref rhs) => lhs.GuidString == rhs.GuidString;

    /// <summary>
    /// Operator not equal.
    /// </summary>
    public static bool operator !=(SdcVirtualParameter__Ref lhs, SdcVirtualParameter__Ref rhs) => lhs.GuidString != rhs.GuidString;

    /// <summary>
    /// Equals.
    /// </summary>
    public bool Equals(SdcVirtualParameter__Ref other) => GuidString == other.GuidString;

    /// <summary>
    /// Equals.
    /// </summary>
    public override bool Equals(object obj)
    {
      // Only references of this struct type can compare equal.
      if (obj is SdcVirtualParameter__Ref other)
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
    public static readonly Type TypeReferredTo = typeof(SdcVirtualParameter);
  }
}
