/*
 * Holds a reference to a serialized set as a prefixed string, with a type converter and a JSON
 * converter attached. The constructors produce the string, GuidString and AsGuid recover the id
 * after the last colon, and equality, hashing and the conversions with the set-base and root
 * reference types depend on that string only.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSetSerialized__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcSetSerialized__Ref : ISdc__Ref {
    public const string Knuckle = "SETSERIALIZED";
    public static readonly Type TypeReferredTo = typeof(SdcSetSerialized);

    public SdcSetSerialized__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
            return;
        }

        AsString = "SETSERIALIZED" + ":" + value;
    }

    /// <summary>
    /// Guid.ToString gives the 36-character hyphenated lower-case form, so equality with a ref
    /// built from an upper-case id string fails even for the same Guid.
    /// </summary>
    public SdcSetSerialized__Ref(Guid source) {
        AsString = "SETSERIALIZED" + ":" + source;
    }

    public SdcSetSerialized__Ref() : this(Guid.NewGuid()) { }

    /// <summary>
    /// The init accessor lets an object initializer replace the prefixed text with anything,
    /// including a string with no colon, which GuidString then returns whole.
    /// </summary>
    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get { return System.Guid.Parse(GuidString); } }

    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString()
    {
        return AsString;
    }

    public static explicit operator SdcSetSerialized__Ref(SdcSetBase__Ref source) {
        return new SdcSetSerialized__Ref(source.AsString);
    }

    public static implicit operator SdcSetBase__Ref(SdcSetSerialized__Ref source) {
        return new SdcSetBase__Ref(source.AsString);
    }

    public static explicit operator SdcSetSerialized__Ref(Sdc__Ref source) {
        return new SdcSetSerialized__Ref(source.AsString);
    }

    public static implicit operator Sdc__Ref(SdcSetSerialized__Ref source) {
        return new Sdc__Ref(source.AsString);
    }

    public static SdcSetSerialized__Ref Empty = new(Guid.Empty);

    public static bool operator ==(SdcSetSerialized__Ref lhs, SdcSetSerialized__Ref rhs) {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcSetSerialized__Ref lhs, SdcSetSerialized__Ref rhs) {
        return lhs.GuidString != rhs.GuidString;
    }

    public bool Equals(SdcSetSerialized__Ref other) {
        return GuidString == other.GuidString;
    }

    /// <summary>
    /// Boxed values of other reference types, even with the same suffix, are not equal here.
    /// </summary>
    public override bool Equals(object obj) {
        return obj is SdcSetSerialized__Ref other && Equals(other);
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

}
