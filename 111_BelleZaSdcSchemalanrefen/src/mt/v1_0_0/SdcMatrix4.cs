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
  /// 4x4 matrix stored as a flat array of 16 doubles.
  /// </summary>
  [JsonObject]
  public class SdcMatrix4 : ISdcMatrix4, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Type tag written alongside the data; readers match on this exact string, version included.
    /// </summary>
    [Newtonsoft.Json.JsonIgnore] public const string SdcStaticJsonType = "lanrefen.mt:Matrix4-1.0.0";
    [Newtonsoft.Json.JsonIgnore] public const string SdcBareTypeName = "Matrix4";

    public SdcMatrix4()
    {
    }

    /// <summary>
    /// Writes into the default identity array, so element0 lands in Data[0] through element15 in
    /// Data[15]; the array's row or column order is not fixed here.
    /// </summary>
    public SdcMatrix4(double element0, double element1, double element2, double element3, double element4, double element5, double element6, double element7, double element8, double element9, double element10, double element11, double element12, double element13, double element14, double element15)
    {
      Data[0] = element0;
      Data[1] = element1;
      Data[2] = element2;
      Data[3] = element3;
      Data[4] = element4;
      Data[5] = element5;
      Data[6] = element6;
      Data[7] = element7;
      Data[8] = element8;
      Data[9] = element9;
      Data[10] = element10;
      Data[11] = element11;
      Data[12] = element12;
      Data[13] = element13;
      Data[14] = element14;
      Data[15] = element15;
    }

    #region Properties

    /// <summary>
    /// Defaults to identity: ones at indices 0, 5, 10 and 15. A null array is left out of the
    /// output. The length is never checked, so a shorter array read from JSON is kept as is.
    /// </summary>
    [JsonProperty("data", NullValueHandling = NullValueHandling.Ignore)]
    public double[]? Data { get; set; } = [1,0,0,0,0,1,0,0,0,0,1,0,0,0,0,1];

    #endregion //Properties

    ///<inheritdoc />
    public virtual object Clone()
    {
      // Copies the array, but throws if Data is null.
      return new SdcMatrix4 {
        Data = Data.ToArray()
      };
    }

    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
  }

  /// <summary>
  ///Reference type for SdcMatrix4.
  ///</summary>
  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMatrix4__Ref>))]
  [JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcMatrix4__Ref: ISdc__Ref
  {
    /// <summary>
    /// The knuckle part of this reference.
    /// </summary>
    public const string Knuckle = "MATRIX4";
    /// <summary>
    /// Explicit cast from Sdc__Ref to SdcMatrix4__Ref.
    /// </summary>
    public static explicit operator SdcMatrix4__Ref(Sdc__Ref source)
    {
      return new SdcMatrix4__Ref(source.AsString);
    }

    /// <summary>
    /// Implicit cast from SdcMatrix4__Ref to Sdc__Ref.
    /// </summary>
    public static implicit operator Sdc__Ref(SdcMatrix4__Ref source)
    {
      return new Sdc__Ref(source.AsString);
    }
    
    /// <summary>
    /// Constructs a reference with the supplied string or guid.
    /// </summary>
    public SdcMatrix4__Ref(string value)
    {
      // A value with a colon is kept unchanged; a bare value gets the "MATRIX4:" prefix.
      if (value.Contains(":"))
      {
        AsString = value;
        return;
      }
      AsString = "MATRIX4:" + value;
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
    public SdcMatrix4__Ref(Guid source)
    {
      AsString = "MATRIX4:" + source.ToString();
    }
    /// <summary>
    /// Constructs a new unique reference.
    /// </summary>
    public SdcMatrix4__Ref() : this(Guid.NewGuid())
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
    public static SdcMatrix4__Ref Empty = new SdcMatrix4__Ref(Guid.Empty);

    /// <summary>
    /// Operator equal.
    /// </summary>
    public static bool operator ==(SdcMatrix4__Ref lhs, SdcMatrix4__Ref rhs) => lhs.GuidString == rhs.GuidString;

    /// <summary>
    /// Operator not equal.
    /// </summary>
    public static bool operator !=(SdcMatrix4__Ref lhs, SdcMatrix4__Ref rhs) => lhs.GuidString != rhs.GuidString;

    /// <summary>
    /// Equals.
    /// </summary>
    public bool Equals(SdcMatrix4__Ref other) => GuidString == other.GuidString;

    /// <summary>
    /// Equals.
    /// </summary>
    public override bool Equals(object obj)
    {
      if (obj is SdcMatrix4__Ref other)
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
    public static readonly Type TypeReferredTo = typeof(SdcMatrix4);
  }
}
