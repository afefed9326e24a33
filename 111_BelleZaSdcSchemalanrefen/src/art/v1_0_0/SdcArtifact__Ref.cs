/*
 * Wraps an artifact identifier as a prefixed string of the form ARTIFACT:<guid> and converts to
 * and from the general Sdc__Ref. Construction adds the prefix only when the input has no colon.
 * GuidString reads back whatever follows the last colon, and equality, inequality and hashing use
 * that trailing text alone, so the prefix never affects comparison.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcArtifact__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcArtifact__Ref : ISdc__Ref {
  public const string Knuckle = "ARTIFACT";

  public static explicit operator SdcArtifact__Ref(Sdc__Ref source) => new SdcArtifact__Ref(source.AsString);
  public static implicit operator Sdc__Ref(SdcArtifact__Ref source) => new Sdc__Ref(source.AsString);



  /// <summary>
  /// Text that already holds a colon, such as "ARTIFACT:abc" or "OTHER:abc", is stored unchanged;
  /// only colon-free text like "abc" becomes "ARTIFACT:abc".
  /// </summary>
  public SdcArtifact__Ref(string value) {
    if (value.Contains(':')) {
      this.AsString = value;
    } else {
      this.AsString = $"ARTIFACT:{value}";
    }
  }

  public SdcArtifact__Ref(Guid source) {
    this.AsString = $"ARTIFACT:{source.ToString()}";
  }

  public SdcArtifact__Ref() : this(System.Guid.NewGuid()) {}

  public string AsString {get;init;}

  /// <summary>
  /// Guid.Parse throws FormatException when the trailing segment is not a GUID.
  /// </summary>
  [JsonIgnore]
  public Guid AsGuid => Guid.Parse(this.GuidString);

  public string GuidString => this.AsString.Split(':').Last();

  public override string ToString() => this.AsString;

  public static bool operator ==(SdcArtifact__Ref lhs, SdcArtifact__Ref rhs) => lhs.GuidString == rhs.GuidString;

  public static bool operator !=(SdcArtifact__Ref lhs, SdcArtifact__Ref rhs) => lhs.GuidString != rhs.GuidString;

  public bool Equals(SdcArtifact__Ref other) => this.GuidString == other.GuidString;

  public override bool Equals(object? obj) {
    if (obj is SdcArtifact__Ref r) {
      return this.Equals(r);
    }

    return false;
  }

  public override int GetHashCode() => this.GuidString.GetHashCode();

  public static SdcArtifact__Ref Empty = new SdcArtifact__Ref(Guid.Empty);

  public static readonly Type TypeReferredTo = typeof(ISdcArtifact);
}
