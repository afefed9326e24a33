/*
 * Holds a reference to an authoring-information record as a prefixed string, marked with a type
 * converter and a JSON converter. Construction builds the string, GuidString and AsGuid read the
 * id after the last colon, and equality, hashing and the widening and narrowing conversions with
 * the business-entity, business-entity-abstract and root reference types all work on that string
 * alone.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcAuthoringInformation__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcAuthoringInformation__Ref : ISdc__Ref {
    /// <summary>
    /// Knuckle holds the same text the constructors spell out as a literal, so the two must be
    /// changed together.
    /// </summary>
    public const string Knuckle = "AUTHORINGINFORMATION";
    public static readonly Type TypeReferredTo = typeof(SdcAuthoringInformation);

    public SdcAuthoringInformation__Ref(string value) {
        if (value.Contains(":")) {
            AsString = value;
            return;
        }

        AsString = "AUTHORINGINFORMATION" + ":" + value;
    }

    public SdcAuthoringInformation__Ref(Guid source) {
        AsString = "AUTHORINGINFORMATION" + ":" + source;
    }

    /// <summary>
    /// new() draws a fresh random Guid; default(SdcAuthoringInformation__Ref) skips every
    /// constructor, leaves AsString null and makes GuidString throw.
    /// </summary>
    public SdcAuthoringInformation__Ref() : this(Guid.NewGuid()) { }

    public string AsString { get; init; }

    /// <summary>
    /// Guid.Parse throws FormatException when the suffix is not a GUID, as for a ref built from the
    /// bare string "abc".
    /// </summary>
    [JsonIgnore]
    public Guid AsGuid { get { return System.Guid.Parse(GuidString); } }

    public string GuidString { get { return AsString.Split(':').Last(); } }

    public override string ToString()
    {
        return AsString;
    }

    public static explicit operator SdcAuthoringInformation__Ref(SdcBusinessEntity__Ref source) {
        return new SdcAuthoringInformation__Ref(source.AsString);
    }

    public static implicit operator SdcBusinessEntity__Ref(SdcAuthoringInformation__Ref source) {
        return new SdcBusinessEntity__Ref(source.AsString);
    }

    public static explicit operator SdcAuthoringInformation__Ref(SdcBusinessEntityAbstract__Ref source) {
        return new SdcAuthoringInformation__Ref(source.AsString);
    }

    public static implicit operator SdcBusinessEntityAbstract__Ref(SdcAuthoringInformation__Ref source) {
        return new SdcBusinessEntityAbstract__Ref(source.AsString);
    }

    public static explicit operator SdcAuthoringInformation__Ref(Sdc__Ref source) {
        return new SdcAuthoringInformation__Ref(source.AsString);
    }

    public static implicit operator Sdc__Ref(SdcAuthoringInformation__Ref source) {
        return new Sdc__Ref(source.AsString);
    }

    /// <summary>
    /// Built through the Guid constructor, so it carries this type's prefix; any ref whose suffix
    /// matches compares equal to it.
    /// </summary>
    public static SdcAuthoringInformation__Ref Empty = new(Guid.Empty);

    public static bool operator ==(SdcAuthoringInformation__Ref lhs, SdcAuthoringInformation__Ref rhs) {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcAuthoringInformation__Ref lhs, SdcAuthoringInformation__Ref rhs) {
        return lhs.GuidString != rhs.GuidString;
    }

    public bool Equals(SdcAuthoringInformation__Ref other) {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object obj) {
        return obj is SdcAuthoringInformation__Ref other && Equals(other);
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() {
        return GuidString.GetHashCode();
    }

}
