/*
 * Wraps a transform node identifier as TRANSFORMNODE:<guid>, converting explicitly from and
 * implicitly to SdcNode__Ref and Sdc__Ref. The stored string is the whole identity text.
 * GuidString takes what follows its last colon, and that text alone drives equality, inequality
 * and hashing.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcTransformNode__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcTransformNode__Ref : ISdc__Ref {
  public const string Knuckle = "TRANSFORMNODE";

  /// <summary>
  /// Narrowing passes the source's AsString to the string constructor, which stores any text
  /// containing a colon unchanged, so the source prefix is kept.
  /// </summary>
  public static explicit operator SdcTransformNode__Ref(SdcNode__Ref source) => new SdcTransformNode__Ref(source.AsString);
  public static implicit operator SdcNode__Ref(SdcTransformNode__Ref source) => new SdcNode__Ref(source.AsString);

  public static explicit operator SdcTransformNode__Ref(Sdc__Ref source) => new SdcTransformNode__Ref(source.AsString);
  public static implicit operator Sdc__Ref(SdcTransformNode__Ref source) => new Sdc__Ref(source.AsString);



  public SdcTransformNode__Ref(string value) {
    if (value.Contains(':')) {
      this.AsString = value;
    } else {
      this.AsString = $"TRANSFORMNODE:{value}";
    }
  }

  /// <summary>
  /// Guid.ToString uses the hyphenated D format, so the stored text is the prefix, a colon and 36
  /// characters.
  /// </summary>
  public SdcTransformNode__Ref(Guid source) {
    this.AsString = $"TRANSFORMNODE:{source.ToString()}";
  }

  public SdcTransformNode__Ref() : this(System.Guid.NewGuid()) {}

  public string AsString {get;init;}

  [JsonIgnore]
  public Guid AsGuid => Guid.Parse(this.GuidString);

  public string GuidString => this.AsString.Split(':').Last();

  public override string ToString() => this.AsString;

  public static bool operator ==(SdcTransformNode__Ref lhs, SdcTransformNode__Ref rhs) => lhs.GuidString == rhs.GuidString;

  public static bool operator !=(SdcTransformNode__Ref lhs, SdcTransformNode__Ref rhs) => lhs.GuidString != rhs.GuidString;

  public bool Equals(SdcTransformNode__Ref other) => this.GuidString == other.GuidString;

  public override bool Equals(object? obj) {
    if (obj is SdcTransformNode__Ref r) {
      return this.Equals(r);
    }

    return false;
  }

  public override int GetHashCode() => this.GuidString.GetHashCode();

  /// <summary>
  /// Empty wraps Guid.Empty with the TRANSFORMNODE prefix and equals any reference of this type
  /// whose trailing segment is the same text.
  /// </summary>
  public static SdcTransformNode__Ref Empty = new SdcTransformNode__Ref(Guid.Empty);

  public static readonly Type TypeReferredTo = typeof(ISdcTransformNode);
}
