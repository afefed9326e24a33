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
  /// Quaternion stored as an array in x, y, z, w order.
  /// </summary>
  [JsonObject]
  public class SdcQuaternion : ISdcQuaternion, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Type tag written alongside the data; readers match on this exact string, version included.
    /// </summary>
    [Newtonsoft.Json.JsonIgnore] public const string SdcStaticJsonType = "lanrefen.mt:Quaternion-1.0.0";
    [Newtonsoft.Json.JsonIgnore] public const string SdcBareTypeName = "Quaternion";

    public SdcQuaternion()
    {
    }

    /// <summary>
    /// Arguments fill x, y, z, w in that order, overwriting the default array.
    /// </summary>
    public SdcQuaternion(double element0, double element1, double element2, double element3)
    {
      Xyzw[0] = element0;
      Xyzw[1] = element1;
      Xyzw[2] = element2;
      Xyzw[3] = element3;
    }

    #region Properties

    /// <summary>
    /// Defaults to the identity rotation (0, 0, 0, 1) with w last. A null array is omitted, and
    /// neither length nor normalization is checked.
    /// </summary>
    [JsonProperty("xyzw", NullValueHandling = NullValueHandling.Ignore)]
    public double[]? Xyzw { get; set; } = [0.0, 0.0, 0.0, 1.0];

    #endregion //Properties

    ///<inheritdoc />
    public virtual object Clone()
    {
      // Copies the array, but throws if Xyzw is null.
      return new SdcQuaternion {
        Xyzw = Xyzw.ToArray()
      };
    }

    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
  }

  /// <summary>
  ///Reference type for SdcQuaternion.
  ///</summary>
  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcQuaternion__Ref>))]
  [JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcQuaternion__Ref: ISdc__Ref
  {
    /// <summary>
    /// The knuckle part of this reference.
    /// </summary>
    public const string Knuckle = "QUATERNION";
    /// <summary>
    /// Explicit cast from Sdc__Ref to SdcQuaternion__Ref.
    /// </summary>
    public static explicit operator SdcQuaternion__Ref(Sdc__Ref source)
    {
      return new SdcQuaternion__Ref(source.AsString);
    }

    /// <summary>
    /// Implicit cast from SdcQuaternion__Ref to Sdc__Ref.
    /// </summary>
    public static implicit operator Sdc__Ref(SdcQuaternion__Ref source)
    {
      return new Sdc__Ref(source.AsString);
    }
    
    /// <summary>
    /// Constructs a reference with the supplied string or guid.
    /// </summary>
    public SdcQuaternion__Ref(string value)
    {
      // A value with a colon is kept unchanged; a bare value gets the "QUATERNION:" prefix.
      if (value.Contains(":"))
      {
        AsString = value;
        return;
      }
      AsString = "QUATERNION:" + value;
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
    public SdcQuaternion__Ref(Guid source)
    {
      AsString = "QUATERNION:" + source.ToString();
    }
    /// <summary>
    /// Constructs a new unique reference.
    /// </summary>
    public SdcQuaternion__Ref() : this(Guid.NewGuid())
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
    public static SdcQuaternion__Ref Empty = new SdcQuaternion__Ref(Guid.Empty);

    /// <summary>
    /// Operator equal.
    /// </summary>
    public static bool operator ==(SdcQuaternion__Ref lhs, SdcQuaternion__Ref rhs) => lhs.GuidString == rhs.GuidString;

    /// <summary>
    /// Operator not equal.
    /// </summary>
    public static bool operator !=(SdcQuaternion__Ref lhs, SdcQuaternion__Ref rhs) => lhs.GuidString != rhs.GuidString;

    /// <summary>
    /// Equals.
    /// </summary>
    public bool Equals(SdcQuaternion__Ref other) => GuidString == other.GuidString;

    /// <summary>
    /// Equals.
    /// </summary>
    public override bool Equals(object obj)
    {
      if (obj is SdcQuaternion__Ref other)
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
    public static readonly Type TypeReferredTo = typeof(SdcQuaternion);
  }
}
