/*
 * Holds a reference to a simple-measure abstraction as a prefixed string, marked with a type
 * converter and a JSON converter. GuidString and AsGuid recover the id after the last colon;
 * equality and hashing compare that suffix, and the only conversions are to and from the root
 * reference type.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSimpleMeasureAbstract__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcSimpleMeasureAbstract__Ref : ISdc__Ref {
    public const string Knuckle = "SIMPLEMEASUREABSTRACT";
    public static readonly Type TypeReferredTo = typeof(ISdcSimpleMeasureAbstract);

    /// <summary>
    /// Colon-bearing input is stored verbatim, so a root ref cast here keeps whatever prefix its
    /// string had.
    /// </summary>
    public SdcSimpleMeasureAbstract__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
            return;
        }

        AsString = "SIMPLEMEASUREABSTRACT" + ":" + value;
    }

    public SdcSimpleMeasureAbstract__Ref(Guid source) {
        AsString = "SIMPLEMEASUREABSTRACT" + ":" + source;
    }

    public SdcSimpleMeasureAbstract__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    /// <summary>
    /// Parsing runs on each read; a suffix such as "abc" throws FormatException.
    /// </summary>
    [JsonIgnore]
    public Guid AsGuid { get { return System.Guid.Parse(GuidString); } }

    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString()
    {
        return AsString;
    }

    public static explicit operator SdcSimpleMeasureAbstract__Ref(Sdc__Ref source) {
        return new SdcSimpleMeasureAbstract__Ref(source.AsString);
    }

    public static implicit operator Sdc__Ref(SdcSimpleMeasureAbstract__Ref source) {
        return new Sdc__Ref(source.AsString);
    }

    /// <summary>
    /// Static and shared by every caller; built with the Guid constructor so it carries this type's
    /// prefix.
    /// </summary>
    public static SdcSimpleMeasureAbstract__Ref Empty = new(Guid.Empty);

    /// <summary>
    /// An instance from default(SdcSimpleMeasureAbstract__Ref) has a null AsString and throws here.
    /// </summary>
    public static bool operator ==(SdcSimpleMeasureAbstract__Ref lhs, SdcSimpleMeasureAbstract__Ref rhs) {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcSimpleMeasureAbstract__Ref lhs, SdcSimpleMeasureAbstract__Ref rhs) {
        return lhs.GuidString != rhs.GuidString;
    }

    public bool Equals(SdcSimpleMeasureAbstract__Ref other) {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object obj) {
        return obj is SdcSimpleMeasureAbstract__Ref other && Equals(other);
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

}
