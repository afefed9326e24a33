/*
 * Gives the ASME composite feature control frame class its JSON type tag and defines a reference
 * struct that names such a frame by text of the form PREFIX:id. Constructors add the
 * ASMECOMPOSITEFEATURECONTROLFRAME prefix when the text has no colon. Equality looks only at the
 * text after the last colon. Conversions to and from the base tolerance, base characteristic and
 * generic reference types pass that text along. Attributes hand string conversion and JSON to
 * SdcReferenceTypeConverter and SdcReferenceJsonConverter.
 */
namespace BelleZa { // NoIndent
namespace SdcSchema { // NoIndent
namespace lanrefen { // NoIndent
namespace metr.characteristic.v1_0_0 { // NoIndent
using Newtonsoft.Json;
[JsonObject]
public partial class SdcASMECompositeFeatureControlFrame : ISdcASMECompositeFeatureControlFrame {
    /// <summary>
    /// The tag has the form namespace:Name-version. SdcJsonType returns the same constant per
    /// instance and is kept out of the JSON output.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ASMECompositeFeatureControlFrame-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "ASMECompositeFeatureControlFrame";
    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;
}
} // namespace metr.characteristic.v1_0_0
} // namespace lanrefen
} // namespace SdcSchema
} // namespace BelleZa

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0 { // NoIndent
using System.ComponentModel;
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMECompositeFeatureControlFrame__Ref>))] // NoIndent
[JsonConverter(typeof(SdcReferenceJsonConverter))] // NoIndent
public readonly partial struct SdcASMECompositeFeatureControlFrame__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref {
    /// <summary>
    /// The same text the constructors put before the colon.
    /// </summary>
    public const string Knuckle = "ASMECOMPOSITEFEATURECONTROLFRAME";

    /// <summary>
    /// Narrowing is explicit and widening implicit. Either way only AsString is passed, so text
    /// that already has a colon keeps its prefix.
    /// </summary>
    public static explicit operator SdcASMECompositeFeatureControlFrame__Ref(SdcBaseTolerance__Ref source) => new SdcASMECompositeFeatureControlFrame__Ref(source.AsString);
    public static implicit operator SdcBaseTolerance__Ref(SdcASMECompositeFeatureControlFrame__Ref source) => new SdcBaseTolerance__Ref(source.AsString);
    public static explicit operator SdcASMECompositeFeatureControlFrame__Ref(SdcBaseCharacteristic__Ref source) => new SdcASMECompositeFeatureControlFrame__Ref(source.AsString);
    public static implicit operator SdcBaseCharacteristic__Ref(SdcASMECompositeFeatureControlFrame__Ref source) => new SdcBaseCharacteristic__Ref(source.AsString);
    public static explicit operator SdcASMECompositeFeatureControlFrame__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcASMECompositeFeatureControlFrame__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcASMECompositeFeatureControlFrame__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// "abc" becomes "ASMECOMPOSITEFEATURECONTROLFRAME:abc". Text containing any colon is stored
    /// unchanged.
    /// </summary>
    public SdcASMECompositeFeatureControlFrame__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
        } else {
            AsString = $"ASMECOMPOSITEFEATURECONTROLFRAME:{value}";
        }
    }

    public SdcASMECompositeFeatureControlFrame__Ref(Guid source) {
        AsString = $"ASMECOMPOSITEFEATURECONTROLFRAME:{source}";
    }

    /// <summary>
    /// Each call draws a new random GUID, so two references made this way compare unequal.
    /// </summary>
    public SdcASMECompositeFeatureControlFrame__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid => System.Guid.Parse(GuidString);

    /// <summary>
    /// "A:B:c" gives "c". Text with no colon comes back whole.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString() => AsString;

    /// <summary>
    /// The comparison is ordinal on the trailing text, so "X:1" equals "Y:1". An upper-case GUID
    /// differs from the lower-case form that Guid.ToString writes.
    /// </summary>
    public static bool operator ==(SdcASMECompositeFeatureControlFrame__Ref lhs, SdcASMECompositeFeatureControlFrame__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcASMECompositeFeatureControlFrame__Ref lhs, SdcASMECompositeFeatureControlFrame__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcASMECompositeFeatureControlFrame__Ref other) => this.GuidString == other.GuidString;
    public override bool Equals(Object? obj)
    {
        if (obj is SdcASMECompositeFeatureControlFrame__Ref) {
            var other = (SdcASMECompositeFeatureControlFrame__Ref)obj;
            return Equals(other);
        }
        else {
            return false;
        }
    }

    /// <summary>
    /// Hashes only the text after the last colon, so references with equal GUIDs but different
    /// prefixes land in the same hash bucket.
    /// </summary>
    public override int GetHashCode() => GuidString.GetHashCode();

    public static SdcASMECompositeFeatureControlFrame__Ref Empty = new SdcASMECompositeFeatureControlFrame__Ref(Guid.Empty);

    public static readonly System.Type TypeReferredTo = typeof(SdcASMECompositeFeatureControlFrame);
}
} // namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
