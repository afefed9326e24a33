using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
  /// <summary>
  /// One link's four Denavit-Hartenberg values: a, theta, d and alpha.
  /// </summary>
  [JsonObject]
  public class SdcDHParameters : ISdcDHParameters, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Type tag written alongside the data; readers match on this exact string, version included.
    /// </summary>
    [Newtonsoft.Json.JsonIgnore] public const string SdcStaticJsonType = "lanrefen.mt:DHParameters-1.0.0";
    [Newtonsoft.Json.JsonIgnore] public const string SdcBareTypeName = "DHParameters";


    ///<inheritdoc />
    public virtual object Clone()
    {
      // All members are doubles, so member-wise copying gives a fully independent copy.
      return new SdcDHParameters {
        A = A,
        Theta = Theta,
        D = D,
        Alpha = Alpha
      };
    }

    #region Properties

    /// <summary>
    /// All four values are required; a missing key fails deserialization, and none defaults
    /// silently to 0.
    /// </summary>
    [JsonProperty("a")]
    [JsonRequired]
    public double A { get; set; }

    [JsonProperty("theta")]
    [JsonRequired]
    public double Theta { get; set; }

    [JsonProperty("d")]
    [JsonRequired]
    public double D { get; set; }

    [JsonProperty("alpha")]
    [JsonRequired]
    public double Alpha { get; set; }

    #endregion //Properties
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
  }

  /// <summary>
  ///Reference type for SdcDHParameters.
  ///</summary>
  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcDHParameters__Ref>))]
  [JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcDHParameters__Ref: ISdc__Ref
  {
    /// <summary>
    /// The knuckle part of this reference.
    /// </summary>
    public const string Knuckle = "DHPARAMETERS";
    /// <summary>
    /// Explicit cast from Sdc__Ref to SdcDHParameters__Ref.
    /// </summary>
    public static explicit operator SdcDHParameters__Ref(Sdc__Ref source)
    {
      return new SdcDHParameters__Ref(source.AsString);
    }

    /// <summary>
    /// Implicit cast from SdcDHParameters__Ref to Sdc__Ref.
    /// </summary>
    public static implicit operator Sdc__Ref(SdcDHParameters__Ref source)
    {
      return new Sdc__Ref(source.AsString);
    }
    
    /// <summary>
    /// Constructs a reference with the supplied string or guid.
    /// </summary>
    public SdcDHParameters__Ref(string value)
    {
      // A value with a colon is kept unchanged; a bare value gets the "DHPARAMETERS:" prefix.
      if (value.Contains(":"))
      {
        AsString = value;
        return;
      }
      AsString = "DHPARAMETERS:" + value;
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
    public SdcDHParameters__Ref(Guid source)
    {
      AsString = "DHPARAMETERS:" + source.ToString();
    }
    /// <summary>
    /// Constructs a new unique reference.
    /// </summary>
    public SdcDHParameters__Ref() : this(Guid.NewGuid())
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
    public static SdcDHParameters__Ref Empty = new SdcDHParameters__Ref(Guid.Empty);

    /// <summary>
    /// Operator equal.
    /// </summary>
    public static bool operator ==(SdcDHParameters__Ref lhs, SdcDHParameters__Ref rhs) => lhs.GuidString == rhs.GuidString;

    /// <summary>
    /// Operator not equal.
    /// </summary>
    public static bool operator !=(SdcDHParameters__Ref lhs, SdcDHParameters__Ref rhs) => lhs.GuidString != rhs.GuidString;

    /// <summary>
    /// Equals.
    /// </summary>
    public bool Equals(SdcDHParameters__Ref other) => GuidString == other.GuidString;

    /// <summary>
    /// Equals.
    /// </summary>
    public override bool Equals(object obj)
    {
      if (obj is SdcDHParameters__Ref other)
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
    public static readonly Type TypeReferredTo = typeof(SdcDHParameters);
  }
}
