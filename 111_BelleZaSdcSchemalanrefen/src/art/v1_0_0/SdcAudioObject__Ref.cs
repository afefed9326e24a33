/*
 * Wraps an audio object identifier as a prefixed string AUDIOOBJECT:<guid>, with conversions to
 * and from the media object, artifact and general reference types. Each conversion passes
 * AsString, which already holds a colon, so the source prefix survives: an SdcArtifact__Ref
 * "ARTIFACT:abc" cast to this type still reads "ARTIFACT:abc". Comparison and hashing look only at
 * the text after the last colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcAudioObject__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcAudioObject__Ref : ISdc__Ref {
  public const string Knuckle = "AUDIOOBJECT";

  /// <summary>
  /// Narrowing from a wider reference is explicit and widening is implicit; neither direction
  /// checks the prefix.
  /// </summary>
  public static explicit operator SdcAudioObject__Ref(SdcMediaObject__Ref source) => new SdcAudioObject__Ref(source.AsString);
  public static implicit operator SdcMediaObject__Ref(SdcAudioObject__Ref source) => new SdcMediaObject__Ref(source.AsString);

  public static explicit operator SdcAudioObject__Ref(SdcArtifact__Ref source) => new SdcAudioObject__Ref(source.AsString);
  public static implicit operator SdcArtifact__Ref(SdcAudioObject__Ref source) => new SdcArtifact__Ref(source.AsString);

  public static explicit operator SdcAudioObject__Ref(Sdc__Ref source) => new SdcAudioObject__Ref(source.AsString);
  public static implicit operator Sdc__Ref(SdcAudioObject__Ref source) => new Sdc__Ref(source.AsString);



  public SdcAudioObject__Ref(string value) {
    if (value.Contains(':')) {
      this.AsString = value;
    } else {
      this.AsString = $"AUDIOOBJECT:{value}";
    }
  }

  public SdcAudioObject__Ref(Guid source) {
    this.AsString = $"AUDIOOBJECT:{source.ToString()}";
  }

  public SdcAudioObject__Ref() : this(System.Guid.NewGuid()) {}

  public string AsString {get;init;}

  [JsonIgnore]
  public Guid AsGuid => Guid.Parse(this.GuidString);

  /// <summary>
  /// Split keeps only the final segment, so "AUDIOOBJECT:a:b" yields "b".
  /// </summary>
  public string GuidString => this.AsString.Split(':').Last();

  public override string ToString() => this.AsString;

  /// <summary>
  /// Comparison is ordinal on the text, so the same GUID written in upper and lower case compares
  /// unequal even though AsGuid would match.
  /// </summary>
  public static bool operator ==(SdcAudioObject__Ref lhs, SdcAudioObject__Ref rhs) => lhs.GuidString == rhs.GuidString;

  public static bool operator !=(SdcAudioObject__Ref lhs, SdcAudioObject__Ref rhs) => lhs.GuidString != rhs.GuidString;

  public bool Equals(SdcAudioObject__Ref other) => this.GuidString == other.GuidString;

  public override bool Equals(object? obj) {
    if (obj is SdcAudioObject__Ref r) {
      return this.Equals(r);
    }

    return false;
  }

  public override int GetHashCode() => this.GuidString.GetHashCode();

  public static SdcAudioObject__Ref Empty = new SdcAudioObject__Ref(Guid.Empty);

  public static readonly Type TypeReferredTo = typeof(SdcAudioObject);
}
