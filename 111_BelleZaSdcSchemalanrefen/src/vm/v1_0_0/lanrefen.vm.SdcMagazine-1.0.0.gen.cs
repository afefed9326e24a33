/*
 * Represents a reference to a magazine as one immutable string, "MAGAZINE:<id>", built from a raw
 * id, an already prefixed string or a Guid. Conversions to and from wider reference types pass
 * that string through unchanged, so a reference can widen to a general type and narrow back
 * without losing its text. Equality, hashing and the Guid view all read only the segment after the
 * last colon, so the prefix never takes part in comparison.
 */
namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
 using System;
 using System.Linq;
 using System.ComponentModel;
 using Newtonsoft.Json;


  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMagazine__Ref>)), JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcMagazine__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
  {
    public const string Knuckle = "MAGAZINE";

    /// <summary>
    /// Adds "MAGAZINE:" only when the input has no colon, so "1234" becomes "MAGAZINE:1234" while
    /// "PART:1234" is stored verbatim; a null value throws from the Contains call.
    /// </summary>
    public SdcMagazine__Ref(String value)
    {
      if (! value.Contains(":"))
      {
        this.AsString = "MAGAZINE:" + value;
      }
      else
      {
        this.AsString = value;
      }
    }

    public SdcMagazine__Ref(Guid source) { this.AsString = "MAGAZINE:" + source.ToString(); }

    /// <summary>
    /// Generates a new Guid on every call, so each reference made this way gets its own id.
    /// </summary>
    public SdcMagazine__Ref() : this(Guid.NewGuid()) { }


    /// <summary>
    /// Widening is implicit and narrowing explicit; both hand over AsString, and because a
    /// colon-bearing string is stored as is, the source's prefix survives the conversion.
    /// </summary>
    public static explicit operator SdcMagazine__Ref(BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcAbstractHardware__Ref source) => new SdcMagazine__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcAbstractHardware__Ref(SdcMagazine__Ref source) => new BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcAbstractHardware__Ref(source.AsString);
    
    public static explicit operator SdcMagazine__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcPart__Ref source) => new SdcMagazine__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcPart__Ref(SdcMagazine__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcPart__Ref(source.AsString);
    
    public static explicit operator SdcMagazine__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref source) => new SdcMagazine__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref(SdcMagazine__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponent__Ref(source.AsString);
    
    public static explicit operator SdcMagazine__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref source) => new SdcMagazine__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref(SdcMagazine__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcHasPorts__Ref(source.AsString);
    
    



    public static explicit operator SdcMagazine__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcMagazine__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcMagazine__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);


    /// <summary>
    /// Built from Guid.Empty; it is the default value of reference properties such as
    /// SdcPortPath.Magazine.
    /// </summary>
    public static SdcMagazine__Ref Empty = new SdcMagazine__Ref(Guid.Empty);

    public static readonly System.Type TypeReferredTo = typeof(SdcMagazine);

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get { return (Guid.Parse(this.GuidString)); } }

    /// <summary>
    /// Splits on every colon and keeps the last piece: "MAGAZINE:1234" and "A:B:1234" both give
    /// "1234", and a string without a colon gives the whole string.
    /// </summary>
    public String GuidString { get { return (this.AsString.Split(':').Last()); } }

    public override String ToString() { return (this.AsString); }

    /// <summary>
    /// Compares GuidString only, so "MAGAZINE:1234" and "PART:1234" count as the same reference.
    /// </summary>
    public static bool operator == (SdcMagazine__Ref lhs, SdcMagazine__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
    public static bool operator != (SdcMagazine__Ref lhs, SdcMagazine__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }

    public bool Equals(SdcMagazine__Ref other) { return (this.GuidString == other.GuidString); }

    /// <summary>
    /// Returns false for any boxed value of another type, even a reference of another kind with the
    /// same id.
    /// </summary>
    public override bool Equals(object obj)
    {
      if (obj is SdcMagazine__Ref)
      {
        SdcMagazine__Ref ptr = (SdcMagazine__Ref)(obj);
        return (this.Equals(ptr));
      }
      else
      {
       return false;
      }
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() { return (this.GuidString.GetHashCode()); }
  }
} // End of namespace
