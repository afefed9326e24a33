/*
 * Represents a reference to a port path as the string "PORTPATH:<id>", made from a raw id, a
 * prefixed string or a Guid. Unlike the other references here it converts only to and from the
 * generic Sdc__Ref. Equality and hashing use just the text after the last colon.
 */
namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
 using System;
 using System.Linq;
 using System.ComponentModel;
 using Newtonsoft.Json;


  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcPortPath__Ref>)), JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcPortPath__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
  {
    public const string Knuckle = "PORTPATH";

    /// <summary>
    /// "7" is stored as "PORTPATH:7", but any input already containing a colon is kept unchanged.
    /// </summary>
    public SdcPortPath__Ref(String value)
    {
      if (! value.Contains(":"))
      {
        this.AsString = "PORTPATH:" + value;
      }
      else
      {
        this.AsString = value;
      }
    }

    public SdcPortPath__Ref(Guid source) { this.AsString = "PORTPATH:" + source.ToString(); }

    public SdcPortPath__Ref() : this(Guid.NewGuid()) { }

    



    /// <summary>
    /// A round trip through Sdc__Ref keeps the stored text, since the string passes through each
    /// constructor.
    /// </summary>
    public static explicit operator SdcPortPath__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcPortPath__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcPortPath__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);


    public static SdcPortPath__Ref Empty = new SdcPortPath__Ref(Guid.Empty);

    public static readonly System.Type TypeReferredTo = typeof(SdcPortPath);

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get { return (Guid.Parse(this.GuidString)); } }

    /// <summary>
    /// For "PORTPATH:7" this yields "7".
    /// </summary>
    public String GuidString { get { return (this.AsString.Split(':').Last()); } }

    public override String ToString() { return (this.AsString); }

    /// <summary>
    /// Only the trailing segment is compared, so "PORTPATH:7" equals "OTHER:7".
    /// </summary>
    public static bool operator == (SdcPortPath__Ref lhs, SdcPortPath__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
    public static bool operator != (SdcPortPath__Ref lhs, SdcPortPath__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }

    public bool Equals(SdcPortPath__Ref other) { return (this.GuidString == other.GuidString); }

    public override bool Equals(object obj)
    {
      if (obj is SdcPortPath__Ref)
      {
        SdcPortPath__Ref ptr = (SdcPortPath__Ref)(obj);
        return (this.Equals(ptr));
      }
      else
      {
       return false;
      }
    }

    /// <summary>
    /// Hashes the same segment that equality compares, so equal references land in the same hash
    /// bucket.
    /// </summary>
    public override int GetHashCode() { return (this.GuidString.GetHashCode()); }
  }
} // End of namespace
