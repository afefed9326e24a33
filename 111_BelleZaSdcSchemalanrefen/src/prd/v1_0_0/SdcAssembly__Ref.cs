/*
 * Holds a reference to an assembly as one string of the form prefix, colon, id, and is marked with
 * a type converter and a JSON converter. The constructors build that string, GuidString and AsGuid
 * read the id back from after the last colon, and equality, hashing and the conversions to and
 * from the component, has-ports and root reference types all run on that string.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcAssembly__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcAssembly__Ref : ISdc__Ref {
    public const string Knuckle = "ASSEMBLY";
    public static readonly Type TypeReferredTo = typeof(ISdcAssembly);

    public SdcAssembly__Ref(string value) {
        // A value that already holds a colon is stored verbatim with whatever prefix it has, so
        // "COMPONENT:x" stays as is; only a bare id such as "x" becomes "ASSEMBLY:x". A null value
        // throws on Contains.
        if (value.Contains(":")) {
            AsString = value;
            return;
        }

        AsString = "ASSEMBLY" + ":" + value;
    }

    public SdcAssembly__Ref(Guid source) {
        AsString = "ASSEMBLY" + ":" + source;
    }

    public SdcAssembly__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get { return System.Guid.Parse(GuidString); } }

    /// <summary>
    /// Takes the text after the last colon: "A:B:C" gives "C".
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString()
    {
        return AsString;
    }

    public static explicit operator SdcAssembly__Ref(SdcComponent__Ref source) {
        return new SdcAssembly__Ref(source.AsString);
    }

    public static implicit operator SdcComponent__Ref(SdcAssembly__Ref source) {
        return new SdcComponent__Ref(source.AsString);
    }

    public static explicit operator SdcAssembly__Ref(SdcHasPorts__Ref source) {
        return new SdcAssembly__Ref(source.AsString);
    }

    public static implicit operator SdcHasPorts__Ref(SdcAssembly__Ref source) {
        return new SdcHasPorts__Ref(source.AsString);
    }

    public static explicit operator SdcAssembly__Ref(Sdc__Ref source) {
        return new SdcAssembly__Ref(source.AsString);
    }

    public static implicit operator Sdc__Ref(SdcAssembly__Ref source) {
        return new Sdc__Ref(source.AsString);
    }

    public static SdcAssembly__Ref Empty = new(Guid.Empty);

    /// <summary>
    /// Only that suffix is compared, ordinally: an assembly ref holding "COMPONENT:ab" equals one
    /// holding "ASSEMBLY:ab", while upper- and lower-case spellings of one GUID do not.
    /// </summary>
    public static bool operator ==(SdcAssembly__Ref lhs, SdcAssembly__Ref rhs) {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcAssembly__Ref lhs, SdcAssembly__Ref rhs) {
        return lhs.GuidString != rhs.GuidString;
    }

    public bool Equals(SdcAssembly__Ref other) {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object obj) {
        return obj is SdcAssembly__Ref other && Equals(other);
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

}
