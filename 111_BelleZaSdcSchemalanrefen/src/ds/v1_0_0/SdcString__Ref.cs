/*
 * Typed reference to a single string value, stored as prefix, colon and id. It has explicit
 * conversions from the abstract and general reference types and implicit ones to them. Equality
 * and hashing use only the id after the last colon.
 */
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcString__Ref>))]
  [JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcString__Ref:
    ISdc__Ref
  {
    public const string Knuckle = "STRING";
    public static explicit operator SdcString__Ref(SdcAbstract__Ref source) { return new(source.AsString); }
    public static implicit operator SdcAbstract__Ref(SdcString__Ref source) { return new(source.AsString); }

    public static explicit operator SdcString__Ref(Sdc__Ref source) { return new(source.AsString); }
    public static implicit operator Sdc__Ref(SdcString__Ref source) { return new(source.AsString); }

    /// <summary>
    /// Adds "STRING:" only when the input has no colon, so "9" becomes "STRING:9" while "STRINGS:9"
    /// stays as given. Under the equality below, those two references compare equal.
    /// </summary>
    public SdcString__Ref([DisallowNull] string value)
    {
      if(value.Contains(":"))
      {
        AsString = value;
        
        return;
      }

      AsString = $"STRING:{value}";
    }

    public SdcString__Ref([DisallowNull] Guid source) { AsString = $"STRING:{source.ToString()}"; }
    /// <summary>
    /// Each parameterless construction draws a new Guid; Empty is the one built from Guid.Empty.
    /// </summary>
    public SdcString__Ref(): this(Guid.NewGuid()){}

    public string AsString { get; init; }
    /// <summary>
    /// Guid.Parse throws FormatException when the tail is not a GUID, as with "STRING:9".
    /// </summary>
    [JsonIgnore]public Guid AsGuid => Guid.Parse(GuidString);
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() { return AsString; }
    public static bool operator == (SdcString__Ref lhs, SdcString__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
    public static bool operator != (SdcString__Ref lhs, SdcString__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
    public bool Equals(SdcString__Ref other) { return this.GuidString == other.GuidString; }
    public override bool Equals(object? obj) { return obj is SdcString__Ref other && Equals(other); }
    public override int GetHashCode() { return GuidString.GetHashCode(); }
    public static SdcString__Ref Empty = new SdcString__Ref(Guid.Empty);
    public static readonly System.Type TypeReferredTo = typeof(SdcString);
  }
}
