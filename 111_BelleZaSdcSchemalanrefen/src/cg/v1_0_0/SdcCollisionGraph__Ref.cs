/*
 * Typed reference to a collision graph, stored as one string of prefix, colon and id, and
 * convertible only to and from the general reference type. The string constructor adds the
 * COLLISIONGRAPH prefix when no colon is present and otherwise keeps the input. Equality and
 * hashing compare only the part after the last colon.
 */
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcCollisionGraph__Ref>))]
  [JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcCollisionGraph__Ref:
    ISdc__Ref
  {
    public const string Knuckle = "COLLISIONGRAPH";
    public static explicit operator SdcCollisionGraph__Ref(Sdc__Ref source) { return new(source.AsString); }
    public static implicit operator Sdc__Ref(SdcCollisionGraph__Ref source) { return new(source.AsString); }

    public SdcCollisionGraph__Ref([DisallowNull] string value)
    {
      if(value.Contains(":"))
      {
        AsString = value;
        
        return;
      }

      AsString = $"COLLISIONGRAPH:{value}";
    }

    public SdcCollisionGraph__Ref([DisallowNull] Guid source) { AsString = $"COLLISIONGRAPH:{source.ToString()}"; }
    /// <summary>
    /// Without arguments a random Guid is used, giving "COLLISIONGRAPH:" followed by its text.
    /// Empty uses Guid.Empty instead.
    /// </summary>
    public SdcCollisionGraph__Ref(): this(Guid.NewGuid()){}

    public string AsString { get; init; }
    [JsonIgnore]public Guid AsGuid => Guid.Parse(GuidString);
    /// <summary>
    /// Splits on every colon and takes the last piece, so "A:B:c" yields "c". AsGuid parses this
    /// tail with Guid.Parse and throws when it is not a GUID.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() { return AsString; }
    public static bool operator == (SdcCollisionGraph__Ref lhs, SdcCollisionGraph__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
    public static bool operator != (SdcCollisionGraph__Ref lhs, SdcCollisionGraph__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
    public bool Equals(SdcCollisionGraph__Ref other) { return this.GuidString == other.GuidString; }
    public override bool Equals(object? obj) { return obj is SdcCollisionGraph__Ref other && Equals(other); }
    public override int GetHashCode() { return GuidString.GetHashCode(); }
    public static SdcCollisionGraph__Ref Empty = new SdcCollisionGraph__Ref(Guid.Empty);
    public static readonly System.Type TypeReferredTo = typeof(SdcCollisionGraph);
  }
}
