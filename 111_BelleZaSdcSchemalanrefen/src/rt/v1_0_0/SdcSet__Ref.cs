/*
 * Holds a reference to a set as a prefixed string, marked with a type converter and a JSON
 * converter. GuidString and AsGuid read the id after the last colon, and equality, hashing and
 * conversions with the set-base and root reference types all work from that string.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSet__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcSet__Ref : ISdc__Ref {
    public const string Knuckle = "SET";
    public static readonly Type TypeReferredTo = typeof(SdcSet);

    /// <summary>
    /// A bare id "7" becomes "SET:7"; any value with a colon, such as "SETSERIALIZED:7", is stored
    /// unchanged, and it then equals "SET:7" because only the suffix is compared.
    /// </summary>
    public SdcSet__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
            return;
        }

        AsString = "SET" + ":" + value;
    }

    public SdcSet__Ref(Guid source) {
        AsString = "SET" + ":" + source;
    }

    public SdcSet__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get { return System.Guid.Parse(GuidString); } }

    /// <summary>
    /// Split runs on every read, so each comparison or hash allocates a new array.
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString()
    {
        return AsString;
    }

    public static explicit operator SdcSet__Ref(SdcSetBase__Ref source) {
        return new SdcSet__Ref(source.AsString);
    }

    public static implicit operator SdcSetBase__Ref(SdcSet__Ref source) {
        return new SdcSetBase__Ref(source.AsString);
    }

    public static explicit operator SdcSet__Ref(Sdc__Ref source) {
        return new SdcSet__Ref(source.AsString);
    }

    public static implicit operator Sdc__Ref(SdcSet__Ref source) {
        return new Sdc__Ref(source.AsString);
    }

    public static SdcSet__Ref Empty = new(Guid.Empty);

    public static bool operator ==(SdcSet__Ref lhs, SdcSet__Ref rhs) {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcSet__Ref lhs, SdcSet__Ref rhs) {
        return lhs.GuidString != rhs.GuidString;
    }

    /// <summary>
    /// Agrees with the operators and GetHashCode, so refs work as dictionary keys by suffix.
    /// </summary>
    public bool Equals(SdcSet__Ref other) {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object obj) {
        return obj is SdcSet__Ref other && Equals(other);
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

}
