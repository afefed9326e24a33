/*
 * Wraps a union node identifier as UNIONNODE:<guid>, with conversions to and from volume node,
 * transform node, node and general references, explicit when narrowing and implicit when widening.
 * Every conversion passes AsString through the string constructor, so the stored prefix travels
 * with the value: "UNIONNODE:abc" widened to SdcVolumeNode__Ref still reads "UNIONNODE:abc".
 * Equality and hashing use only the text after the last colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcUnionNode__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcUnionNode__Ref : ISdc__Ref {
  public const string Knuckle = "UNIONNODE";

  public static explicit operator SdcUnionNode__Ref(SdcVolumeNode__Ref source) => new SdcUnionNode__Ref(source.AsString);
  public static implicit operator SdcVolumeNode__Ref(SdcUnionNode__Ref source) => new SdcVolumeNode__Ref(source.AsString);

  public static explicit operator SdcUnionNode__Ref(SdcTransformNode__Ref source) => new SdcUnionNode__Ref(source.AsString);
  public static implicit operator SdcTransformNode__Ref(SdcUnionNode__Ref source) => new SdcTransformNode__Ref(source.AsString);

  public static explicit operator SdcUnionNode__Ref(SdcNode__Ref source) => new SdcUnionNode__Ref(source.AsString);
  public static implicit operator SdcNode__Ref(SdcUnionNode__Ref source) => new SdcNode__Ref(source.AsString);

  public static explicit operator SdcUnionNode__Ref(Sdc__Ref source) => new SdcUnionNode__Ref(source.AsString);
  public static implicit operator Sdc__Ref(SdcUnionNode__Ref source) => new Sdc__Ref(source.AsString);



  /// <summary>
  /// Text without a colon, such as "abc", becomes "UNIONNODE:abc"; text with a colon anywhere is
  /// stored unchanged, even if its prefix names another type.
  /// </summary>
  public SdcUnionNode__Ref(string value) {
    if (value.Contains(':')) {
      this.AsString = value;
    } else {
      this.AsString = $"UNIONNODE:{value}";
    }
  }

  public SdcUnionNode__Ref(Guid source) {
    this.AsString = $"UNIONNODE:{source.ToString()}";
  }

  public SdcUnionNode__Ref() : this(System.Guid.NewGuid()) {}

  public string AsString {get;init;}

  [JsonIgnore]
  public Guid AsGuid => Guid.Parse(this.GuidString);

  public string GuidString => this.AsString.Split(':').Last();

  public override string ToString() => this.AsString;

  /// <summary>
  /// Because the prefix is ignored, "UNIONNODE:abc" and "VOLUMENODE:abc" held in this type compare
  /// equal.
  /// </summary>
  public static bool operator ==(SdcUnionNode__Ref lhs, SdcUnionNode__Ref rhs) => lhs.GuidString == rhs.GuidString;

  public static bool operator !=(SdcUnionNode__Ref lhs, SdcUnionNode__Ref rhs) => lhs.GuidString != rhs.GuidString;

  public bool Equals(SdcUnionNode__Ref other) => this.GuidString == other.GuidString;

  public override bool Equals(object? obj) {
    if (obj is SdcUnionNode__Ref r) {
      return this.Equals(r);
    }

    return false;
  }

  public override int GetHashCode() => this.GuidString.GetHashCode();

  public static SdcUnionNode__Ref Empty = new SdcUnionNode__Ref(Guid.Empty);

  /// <summary>
  /// TypeReferredTo names the concrete SdcUnionNode class rather than an interface.
  /// </summary>
  public static readonly Type TypeReferredTo = typeof(SdcUnionNode);
}
