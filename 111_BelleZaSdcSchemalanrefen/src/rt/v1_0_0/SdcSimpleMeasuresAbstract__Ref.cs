/*
 * Holds an SdcSimpleMeasuresAbstract reference as a prefixed string, with a type converter and a
 * JSON converter attached. GuidString and AsGuid read the id after the last colon, equality and
 * hashing use that suffix, and the only conversions are to and from the root reference type.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSimpleMeasuresAbstract__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcSimpleMeasuresAbstract__Ref : ISdc__Ref {
    public const string Knuckle = "SIMPLEMEASURESABSTRACT";
    public static readonly Type TypeReferredTo = typeof(ISdcSimpleMeasuresAbstract);

    public SdcSimpleMeasuresAbstract__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
            return;
        }

        AsString = "SIMPLEMEASURESABSTRACT" + ":" + value;
    }

    /// <summary>
    /// The result is the prefix, a colon and the Guid's 36-character hyphenated lower-case text.
    /// </summary>
    public SdcSimpleMeasuresAbstract__Ref(Guid source) {
        AsString = "SIMPLEMEASURESABSTRACT" + ":" + source;
    }

    public SdcSimpleMeasuresAbstract__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    /// <summary>
    /// Throws FormatException when the suffix is not a GUID, and NullReferenceException for a
    /// default instance whose AsString is null.
    /// </summary>
    [JsonIgnore]
    public Guid AsGuid { get { return System.Guid.Parse(GuidString); } }

    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString()
    {
        return AsString;
    }

    /// <summary>
    /// No prefix check: the cast keeps a colon-bearing source string as it is.
    /// </summary>
    public static explicit operator SdcSimpleMeasuresAbstract__Ref(Sdc__Ref source) {
        return new SdcSimpleMeasuresAbstract__Ref(source.AsString);
    }

    public static implicit operator Sdc__Ref(SdcSimpleMeasuresAbstract__Ref source) {
        return new Sdc__Ref(source.AsString);
    }

    public static SdcSimpleMeasuresAbstract__Ref Empty = new(Guid.Empty);

    public static bool operator ==(SdcSimpleMeasuresAbstract__Ref lhs, SdcSimpleMeasuresAbstract__Ref rhs) {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcSimpleMeasuresAbstract__Ref lhs, SdcSimpleMeasuresAbstract__Ref rhs) {
        return lhs.GuidString != rhs.GuidString;
    }

    /// <summary>
    /// Case matters: a suffix in upper-case hex differs from the same Guid in lower-case.
    /// </summary>
    public bool Equals(SdcSimpleMeasuresAbstract__Ref other) {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object obj) {
        return obj is SdcSimpleMeasuresAbstract__Ref other && Equals(other);
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

}
