/*
 * Holds an SdcSimpleMeasures3Abstract reference as a prefixed string, marked with a type converter
 * and a JSON converter. Constructors build the string, GuidString and AsGuid read the id after the
 * last colon, and equality, hashing and the conversions with SdcSimpleMeasuresAbstract__Ref and
 * the root reference type all work on that string.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSimpleMeasures3Abstract__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcSimpleMeasures3Abstract__Ref : ISdc__Ref {
    public const string Knuckle = "SIMPLEMEASURES3ABSTRACT";
    public static readonly Type TypeReferredTo = typeof(ISdcSimpleMeasures3Abstract);

    /// <summary>
    /// Input with a colon is kept as given; "x" alone becomes "SIMPLEMEASURES3ABSTRACT:x".
    /// </summary>
    public SdcSimpleMeasures3Abstract__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
            return;
        }

        AsString = "SIMPLEMEASURES3ABSTRACT" + ":" + value;
    }

    public SdcSimpleMeasures3Abstract__Ref(Guid source) {
        AsString = "SIMPLEMEASURES3ABSTRACT" + ":" + source;
    }

    /// <summary>
    /// Each new() call draws its own random Guid, so two such refs differ unless the Guids happen
    /// to match.
    /// </summary>
    public SdcSimpleMeasures3Abstract__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get { return System.Guid.Parse(GuidString); } }

    /// <summary>
    /// For "P:Q:r" this returns "r", not "Q:r".
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString()
    {
        return AsString;
    }

    /// <summary>
    /// Narrowing from the more general measures reference keeps the source text, prefix included,
    /// when it holds a colon, and checks nothing else.
    /// </summary>
    public static explicit operator SdcSimpleMeasures3Abstract__Ref(SdcSimpleMeasuresAbstract__Ref source) {
        return new SdcSimpleMeasures3Abstract__Ref(source.AsString);
    }

    public static implicit operator SdcSimpleMeasuresAbstract__Ref(SdcSimpleMeasures3Abstract__Ref source) {
        return new SdcSimpleMeasuresAbstract__Ref(source.AsString);
    }

    public static explicit operator SdcSimpleMeasures3Abstract__Ref(Sdc__Ref source) {
        return new SdcSimpleMeasures3Abstract__Ref(source.AsString);
    }

    public static implicit operator Sdc__Ref(SdcSimpleMeasures3Abstract__Ref source) {
        return new Sdc__Ref(source.AsString);
    }

    public static SdcSimpleMeasures3Abstract__Ref Empty = new(Guid.Empty);

    /// <summary>
    /// Two refs with suffix "ab" but prefixes of different types are equal here.
    /// </summary>
    public static bool operator ==(SdcSimpleMeasures3Abstract__Ref lhs, SdcSimpleMeasures3Abstract__Ref rhs) {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcSimpleMeasures3Abstract__Ref lhs, SdcSimpleMeasures3Abstract__Ref rhs) {
        return lhs.GuidString != rhs.GuidString;
    }

    public bool Equals(SdcSimpleMeasures3Abstract__Ref other) {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object obj) {
        return obj is SdcSimpleMeasures3Abstract__Ref other && Equals(other);
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

}
