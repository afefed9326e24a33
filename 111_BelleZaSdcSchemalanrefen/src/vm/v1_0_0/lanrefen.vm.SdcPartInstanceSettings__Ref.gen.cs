/*
 * Represents a reference to part instance settings as a single string,
 * "PARTINSTANCESETTINGS:<id>", created from a raw id, a prefixed string or a Guid. It widens
 * implicitly to the business entity reference types and to the generic Sdc__Ref, and narrows back
 * explicitly, always by passing the stored string along. Comparison, hashing and the Guid view
 * look only at the text after the last colon.
 */
namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
 using System;
 using System.Linq;
 using System.ComponentModel;
 using Newtonsoft.Json;


  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcPartInstanceSettings__Ref>)), JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcPartInstanceSettings__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
  {
    public const string Knuckle = "PARTINSTANCESETTINGS";

    /// <summary>
    /// With no colon the prefix is added, so "42" becomes "PARTINSTANCESETTINGS:42"; with a colon
    /// the string is kept whole, so "X:42" stays "X:42" and still equals the first reference.
    /// </summary>
    public SdcPartInstanceSettings__Ref(String value)
    {
      if (! value.Contains(":"))
      {
        this.AsString = "PARTINSTANCESETTINGS:" + value;
      }
      else
      {
        this.AsString = value;
      }
    }

    /// <summary>
    /// The Guid is written in its default hyphenated text form after the prefix.
    /// </summary>
    public SdcPartInstanceSettings__Ref(Guid source) { this.AsString = "PARTINSTANCESETTINGS:" + source.ToString(); }

    public SdcPartInstanceSettings__Ref() : this(Guid.NewGuid()) { }


    /// <summary>
    /// The conversion does no check on the kind of entity; whatever string the source holds becomes
    /// this reference's AsString.
    /// </summary>
    public static explicit operator SdcPartInstanceSettings__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) => new SdcPartInstanceSettings__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcPartInstanceSettings__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(source.AsString);
    
    public static explicit operator SdcPartInstanceSettings__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new SdcPartInstanceSettings__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcPartInstanceSettings__Ref source) => new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString);
    
    



    public static explicit operator SdcPartInstanceSettings__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcPartInstanceSettings__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcPartInstanceSettings__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);


    /// <summary>
    /// Created from Guid.Empty and usable as the "no reference" default for properties of this
    /// type.
    /// </summary>
    public static SdcPartInstanceSettings__Ref Empty = new SdcPartInstanceSettings__Ref(Guid.Empty);

    public static readonly System.Type TypeReferredTo = typeof(SdcPartInstanceSettings);

    public string AsString { get; init; }

    /// <summary>
    /// Parses the trailing segment on each access, so a reference built from non-Guid text throws
    /// FormatException here but nowhere else in this struct.
    /// </summary>
    [JsonIgnore]
    public Guid AsGuid { get { return (Guid.Parse(this.GuidString)); } }

    /// <summary>
    /// The segment after the last colon is the whole identity; "A:B:42" yields "42".
    /// </summary>
    public String GuidString { get { return (this.AsString.Split(':').Last()); } }

    public override String ToString() { return (this.AsString); }

    /// <summary>
    /// Both operators and Equals apply the same rule, so == and Equals never disagree.
    /// </summary>
    public static bool operator == (SdcPartInstanceSettings__Ref lhs, SdcPartInstanceSettings__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
    public static bool operator != (SdcPartInstanceSettings__Ref lhs, SdcPartInstanceSettings__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }

    public bool Equals(SdcPartInstanceSettings__Ref other) { return (this.GuidString == other.GuidString); }

    /// <summary>
    /// Anything that is not this struct type, including null, is unequal.
    /// </summary>
    public override bool Equals(object obj)
    {
      if (obj is SdcPartInstanceSettings__Ref)
      {
        SdcPartInstanceSettings__Ref ptr = (SdcPartInstanceSettings__Ref)(obj);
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
