/*
 * Typed reference to a box node, stored as one string made of a prefix, a colon and an id.
 * Construction adds the BOXNODE prefix when the input has no colon, while equality and hashing
 * look only at the text after the last colon. Conversions to and from the broader reference types
 * pass AsString through the string constructors.
 */
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcBoxNode__Ref>))]
  [JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcBoxNode__Ref:
    ISdc__Ref
  {
    public const string Knuckle = "BOXNODE";
    public static explicit operator SdcBoxNode__Ref(SdcVolumeNode__Ref source) { return new(source.AsString); }
    public static implicit operator SdcVolumeNode__Ref(SdcBoxNode__Ref source) { return new(source.AsString); }

    public static explicit operator SdcBoxNode__Ref(SdcTransformNode__Ref source) { return new(source.AsString); }
    public static implicit operator SdcTransformNode__Ref(SdcBoxNode__Ref source) { return new(source.AsString); }

    public static explicit operator SdcBoxNode__Ref(SdcNode__Ref source) { return new(source.AsString); }
    public static implicit operator SdcNode__Ref(SdcBoxNode__Ref source) { return new(source.AsString); }

    public static explicit operator SdcBoxNode__Ref(Sdc__Ref source) { return new(source.AsString); }
    public static implicit operator Sdc__Ref(SdcBoxNode__Ref source) { return new(source.AsString); }

    /// <summary>
    /// A value containing any colon is kept whole and its prefix is not checked: "abc" becomes
    /// "BOXNODE:abc", but "NODE:abc" stays "NODE:abc".
    /// </summary>
    public SdcBoxNode__Ref([DisallowNull] string value)
    {
      if(value.Contains(":"))
      {
        AsString = value;
        
        return;
      }

      AsString = $"BOXNODE:{value}";
    }

    public SdcBoxNode__Ref([DisallowNull] Guid source) { AsString = $"BOXNODE:{source.ToString()}"; }
    public SdcBoxNode__Ref(): this(Guid.NewGuid()){}

    public string AsString { get; init; }
    [JsonIgnore]public Guid AsGuid => Guid.Parse(GuidString);
    /// <summary>
    /// Takes the text after the last colon, so "BOXNODE:abc" gives "abc". AsGuid then throws
    /// FormatException from Guid.Parse, because that tail is not a GUID.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() { return AsString; }
    /// <summary>
    /// Prefixes are ignored, so a reference holding "NODE:abc" equals one holding "BOXNODE:abc".
    /// GetHashCode hashes the same tail, so it stays consistent with this equality.
    /// </summary>
    public static bool operator == (SdcBoxNode__Ref lhs, SdcBoxNode__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
    public static bool operator != (SdcBoxNode__Ref lhs, SdcBoxNode__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
    public bool Equals(SdcBoxNode__Ref other) { return this.GuidString == other.GuidString; }
    public override bool Equals(object? obj) { return obj is SdcBoxNode__Ref other && Equals(other); }
    public override int GetHashCode() { return GuidString.GetHashCode(); }
    public static SdcBoxNode__Ref Empty = new SdcBoxNode__Ref(Guid.Empty);
    public static readonly System.Type TypeReferredTo = typeof(SdcBoxNode);
  }
}
