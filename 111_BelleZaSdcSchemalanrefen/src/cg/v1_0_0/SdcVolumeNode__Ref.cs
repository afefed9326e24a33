/*
 * Wraps a volume node identifier as VOLUMENODE:<guid>, converting from and to transform node, node
 * and general references, explicitly when narrowing and implicitly when widening. The stored text
 * is kept whole, and GuidString reads the segment after its last colon. Equality, inequality and
 * hashing depend on that segment alone.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcVolumeNode__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcVolumeNode__Ref : ISdc__Ref {
  public const string Knuckle = "VOLUMENODE";

  /// <summary>
  /// Each conversion builds the target from AsString, so the prefix is kept: "VOLUMENODE:abc"
  /// widened to SdcTransformNode__Ref still reads "VOLUMENODE:abc".
  /// </summary>
  public static explicit operator SdcVolumeNode__Ref(SdcTransformNode__Ref source) => new SdcVolumeNode__Ref(source.AsString);
  public static implicit operator SdcTransformNode__Ref(SdcVolumeNode__Ref source) => new SdcTransformNode__Ref(source.AsString);

  public static explicit operator SdcVolumeNode__Ref(SdcNode__Ref source) => new SdcVolumeNode__Ref(source.AsString);
  public static implicit operator SdcNode__Ref(SdcVolumeNode__Ref source) => new SdcNode__Ref(source.AsString);

  public static explicit operator SdcVolumeNode__Ref(Sdc__Ref source) => new SdcVolumeNode__Ref(source.AsString);
  public static implicit operator Sdc__Ref(SdcVolumeNode__Ref source) => new Sdc__Ref(source.AsString);



  public SdcVolumeNode__Ref(string value) {
    if (value.Contains(':')) {
      this.AsString = value;
    } else {
      this.AsString = $"VOLUMENODE:{value}";
    }
  }

  public SdcVolumeNode__Ref(Guid source) {
    this.AsString = $"VOLUMENODE:{source.ToString()}";
  }

  /// <summary>
  /// A default-constructed value gets a fresh random GUID from Guid.NewGuid, so two such values
  /// differ.
  /// </summary>
  public SdcVolumeNode__Ref() : this(System.Guid.NewGuid()) {}

  public string AsString {get;init;}

  /// <summary>
  /// Excluded from JSON; Guid.Parse throws FormatException when the trailing segment is not a GUID.
  /// </summary>
  [JsonIgnore]
  public Guid AsGuid => Guid.Parse(this.GuidString);

  public string GuidString => this.AsString.Split(':').Last();

  public override string ToString() => this.AsString;

  public static bool operator ==(SdcVolumeNode__Ref lhs, SdcVolumeNode__Ref rhs) => lhs.GuidString == rhs.GuidString;

  public static bool operator !=(SdcVolumeNode__Ref lhs, SdcVolumeNode__Ref rhs) => lhs.GuidString != rhs.GuidString;

  public bool Equals(SdcVolumeNode__Ref other) => this.GuidString == other.GuidString;

  public override bool Equals(object? obj) {
    if (obj is SdcVolumeNode__Ref r) {
      return this.Equals(r);
    }

    return false;
  }

  /// <summary>
  /// Uses the same trailing text as Equals, so equal references share a hash.
  /// </summary>
  public override int GetHashCode() => this.GuidString.GetHashCode();

  public static SdcVolumeNode__Ref Empty = new SdcVolumeNode__Ref(Guid.Empty);

  public static readonly Type TypeReferredTo = typeof(ISdcVolumeNode);
}
