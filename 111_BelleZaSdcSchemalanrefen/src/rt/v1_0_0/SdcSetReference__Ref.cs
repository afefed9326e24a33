/*
 * Holds a reference to a set-reference object as a prefixed string, with a type converter and a
 * JSON converter attached. Constructors build the string, GuidString and AsGuid pull the id from
 * after the last colon, and equality, hashing and conversions with the abstract-set and root
 * reference types use only that string.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSetReference__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcSetReference__Ref : ISdc__Ref {
    public const string Knuckle = "SETREFERENCE";
    public static readonly Type TypeReferredTo = typeof(SdcSetReference);

    /// <summary>
    /// Only a string with no colon gets the prefix; "SET:42" passed here is kept and so keeps the
    /// prefix of another type.
    /// </summary>
    public SdcSetReference__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
            return;
        }

        AsString = "SETREFERENCE" + ":" + value;
    }

    public SdcSetReference__Ref(Guid source) {
        AsString = "SETREFERENCE" + ":" + source;
    }

    public SdcSetReference__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get { return System.Guid.Parse(GuidString); } }

    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString()
    {
        return AsString;
    }

    /// <summary>
    /// Narrowing copies the source string without checking its prefix, so the result can name an
    /// object of another kind.
    /// </summary>
    public static explicit operator SdcSetReference__Ref(SdcSetAbstract__Ref source) {
        return new SdcSetReference__Ref(source.AsString);
    }

    public static implicit operator SdcSetAbstract__Ref(SdcSetReference__Ref source) {
        return new SdcSetAbstract__Ref(source.AsString);
    }

    public static explicit operator SdcSetReference__Ref(Sdc__Ref source) {
        return new SdcSetReference__Ref(source.AsString);
    }

    public static implicit operator Sdc__Ref(SdcSetReference__Ref source) {
        return new Sdc__Ref(source.AsString);
    }

    public static SdcSetReference__Ref Empty = new(Guid.Empty);

    public static bool operator ==(SdcSetReference__Ref lhs, SdcSetReference__Ref rhs) {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcSetReference__Ref lhs, SdcSetReference__Ref rhs) {
        return lhs.GuidString != rhs.GuidString;
    }

    public bool Equals(SdcSetReference__Ref other) {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object obj) {
        return obj is SdcSetReference__Ref other && Equals(other);
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() {
        // String hash codes are randomized per process on .NET Core, so these values must not be
        // stored or compared across runs.
        return GuidString.GetHashCode();
    }

}
