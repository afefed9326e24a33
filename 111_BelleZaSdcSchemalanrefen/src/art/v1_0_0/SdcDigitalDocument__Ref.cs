/*
 * Wraps a digital document identifier as DIGITALDOCUMENT:<guid> and converts to and from artifact
 * and general references, explicitly when narrowing and implicitly when widening. The string
 * constructor adds the prefix only to colon-free input, so a converted value keeps its source
 * prefix. Equality and hashing compare only the text after the last colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDigitalDocument__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcDigitalDocument__Ref : ISdc__Ref {
  public const string Knuckle = "DIGITALDOCUMENT";

  public static explicit operator SdcDigitalDocument__Ref(SdcArtifact__Ref source) => new SdcDigitalDocument__Ref(source.AsString);
  public static implicit operator SdcArtifact__Ref(SdcDigitalDocument__Ref source) => new SdcArtifact__Ref(source.AsString);

  public static explicit operator SdcDigitalDocument__Ref(Sdc__Ref source) => new SdcDigitalDocument__Ref(source.AsString);
  public static implicit operator Sdc__Ref(SdcDigitalDocument__Ref source) => new Sdc__Ref(source.AsString);



  public SdcDigitalDocument__Ref(string value) {
    if (value.Contains(':')) {
      this.AsString = value;
    } else {
      this.AsString = $"DIGITALDOCUMENT:{value}";
    }
  }

  public SdcDigitalDocument__Ref(Guid source) {
    this.AsString = $"DIGITALDOCUMENT:{source.ToString()}";
  }

  /// <summary>
  /// Parameterless construction makes a fresh random GUID rather than an empty reference; Empty
  /// gives the latter.
  /// </summary>
  public SdcDigitalDocument__Ref() : this(System.Guid.NewGuid()) {}

  public string AsString {get;init;}

  /// <summary>
  /// Excluded from JSON; parsing the trailing segment throws FormatException if it is not a GUID.
  /// </summary>
  [JsonIgnore]
  public Guid AsGuid => Guid.Parse(this.GuidString);

  public string GuidString => this.AsString.Split(':').Last();

  public override string ToString() => this.AsString;

  public static bool operator ==(SdcDigitalDocument__Ref lhs, SdcDigitalDocument__Ref rhs) => lhs.GuidString == rhs.GuidString;

  public static bool operator !=(SdcDigitalDocument__Ref lhs, SdcDigitalDocument__Ref rhs) => lhs.GuidString != rhs.GuidString;

  public bool Equals(SdcDigitalDocument__Ref other) => this.GuidString == other.GuidString;

  public override bool Equals(object? obj) {
    if (obj is SdcDigitalDocument__Ref r) {
      return this.Equals(r);
    }

    return false;
  }

  /// <summary>
  /// Hashing the same trailing text that equality compares keeps equal values in the same hash
  /// bucket.
  /// </summary>
  public override int GetHashCode() => this.GuidString.GetHashCode();

  public static SdcDigitalDocument__Ref Empty = new SdcDigitalDocument__Ref(Guid.Empty);

  public static readonly Type TypeReferredTo = typeof(SdcDigitalDocument);
}
