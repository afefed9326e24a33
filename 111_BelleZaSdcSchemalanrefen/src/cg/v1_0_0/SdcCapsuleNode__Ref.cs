/*
 * Typed reference to a capsule node, kept as a single string made of a prefix, a colon and an id.
 * It converts explicitly from the volume, transform, node and general reference types, and
 * implicitly to them, by handing AsString to the other type's string constructor. Identity is the
 * id part alone.
 */
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
  [TypeConverter(typeof(SdcReferenceTypeConverter<SdcCapsuleNode__Ref>))]
  [JsonConverter(typeof(SdcReferenceJsonConverter))]
  public readonly struct SdcCapsuleNode__Ref:
    ISdc__Ref
  {
    public const string Knuckle = "CAPSULENODE";
    public static explicit operator SdcCapsuleNode__Ref(SdcVolumeNode__Ref source) { return new(source.AsString); }
    public static implicit operator SdcVolumeNode__Ref(SdcCapsuleNode__Ref source) { return new(source.AsString); }

    public static explicit operator SdcCapsuleNode__Ref(SdcTransformNode__Ref source) { return new(source.AsString); }
    public static implicit operator SdcTransformNode__Ref(SdcCapsuleNode__Ref source) { return new(source.AsString); }

    public static explicit operator SdcCapsuleNode__Ref(SdcNode__Ref source) { return new(source.AsString); }
    public static implicit operator SdcNode__Ref(SdcCapsuleNode__Ref source) { return new(source.AsString); }

    public static explicit operator SdcCapsuleNode__Ref(Sdc__Ref source) { return new(source.AsString); }
    public static implicit operator Sdc__Ref(SdcCapsuleNode__Ref source) { return new(source.AsString); }

    /// <summary>
    /// Adds the CAPSULENODE prefix only when the input lacks a colon: "7" becomes "CAPSULENODE:7",
    /// while "X:7" is stored unchanged. An explicit conversion from a string that contains a colon
    /// therefore keeps that string whole.
    /// </summary>
    public SdcCapsuleNode__Ref([DisallowNull] string value)
    {
      if(value.Contains(":"))
      {
        AsString = value;
        
        return;
      }

      AsString = $"CAPSULENODE:{value}";
    }

    public SdcCapsuleNode__Ref([DisallowNull] Guid source) { AsString = $"CAPSULENODE:{source.ToString()}"; }
    /// <summary>
    /// The parameterless constructor draws a new random Guid, so each new SdcCapsuleNode__Ref()
    /// names a different id, unlike Empty.
    /// </summary>
    public SdcCapsuleNode__Ref(): this(Guid.NewGuid()){}

    public string AsString { get; init; }
    [JsonIgnore]public Guid AsGuid => Guid.Parse(GuidString);
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() { return AsString; }
    /// <summary>
    /// Compares GuidString only, so "CAPSULENODE:7" and "X:7" are equal. GetHashCode hashes the
    /// same tail, so dictionary lookups agree with this.
    /// </summary>
    public static bool operator == (SdcCapsuleNode__Ref lhs, SdcCapsuleNode__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
    public static bool operator != (SdcCapsuleNode__Ref lhs, SdcCapsuleNode__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
    public bool Equals(SdcCapsuleNode__Ref other) { return this.GuidString == other.GuidString; }
    public override bool Equals(object? obj) { return obj is SdcCapsuleNode__Ref other && Equals(other); }
    public override int GetHashCode() { return GuidString.GetHashCode(); }
    public static SdcCapsuleNode__Ref Empty = new SdcCapsuleNode__Ref(Guid.Empty);
    public static readonly System.Type TypeReferredTo = typeof(SdcCapsuleNode);
  }
}
