/*
 * Typed reference to a list-of-strings value, held as one string of prefix, colon and id. Explicit
 * conversions take the abstract or general reference types in and implicit ones give them back,
 * each through AsString and a string constructor.
 */
using Newtonsoft.Json;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcStrings__Ref>))]
  [JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcStrings__Ref:
    ISdc__Ref
  {
    public const string Knuckle = "STRINGS";
    public static explicit operator SdcStrings__Ref(SdcAbstract__Ref source) { return new(source.AsString); }
    public static implicit operator SdcAbstract__Ref(SdcStrings__Ref source) { return new(source.AsString); }

    public static explicit operator SdcStrings__Ref(Sdc__Ref source) { return new(source.AsString); }
    public static implicit operator Sdc__Ref(SdcStrings__Ref source) { return new(source.AsString); }

    /// <summary>
    /// A colon anywhere keeps the input unchanged; otherwise "STRINGS:" is put in front. So "9"
    /// gives "STRINGS:9", and "STRING:9" is kept as it is.
    /// </summary>
    public SdcStrings__Ref([DisallowNull] string value)
    {
      if(value.Contains(":"))
      {
        AsString = value;
        
        return;
      }

      AsString = $"STRINGS:{value}";
    }

    public SdcStrings__Ref([DisallowNull] Guid source) { AsString = $"STRINGS:{source.ToString()}"; }
    public SdcStrings__Ref(): this(Guid.NewGuid()){}

    public string AsString { get; init; }
    [JsonIgnore]public Guid AsGuid => Guid.Parse(GuidString);
    /// <summary>
    /// The text after the last colon, such as "9" for "STRINGS:9", or the whole string when
    /// AsString has no colon.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() { return AsString; }
    /// <summary>
    /// Only GuidString counts, so references with different prefixes but the same tail are equal.
    /// GetHashCode is built on that same tail, so it matches this equality.
    /// </summary>
    public static bool operator == (SdcStrings__Ref lhs, SdcStrings__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
    public static bool operator != (SdcStrings__Ref lhs, SdcStrings__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
    public bool Equals(SdcStrings__Ref other) { return this.GuidString == other.GuidString; }
    public override bool Equals(object? obj) { return obj is SdcStrings__Ref other && Equals(other); }
    public override int GetHashCode() { return GuidString.GetHashCode(); }
    public static SdcStrings__Ref Empty = new SdcStrings__Ref(Guid.Empty);
    public static readonly System.Type TypeReferredTo = typeof(SdcStrings);
  }
}
