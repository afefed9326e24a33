/*
 * Holds a reference to an SdcASMEFeatureElementResult as a single "PREFIX:id" string. Constructors
 * either take text, adding the ASMEFEATUREELEMENTRESULT prefix only when the text has no colon, or
 * build the string from a GUID. GuidString, AsGuid, equality and hashing all read only the text
 * after the last colon. Casts to and from the untyped Sdc__Ref carry AsString across unchanged.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMEFeatureElementResult__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMEFeatureElementResult__Ref : ISdc__Ref
{
    public const string Knuckle = "ASMEFEATUREELEMENTRESULT";
    /// <summary>
    /// The cast does no prefix check, so a source string such as "OTHER:7" keeps its own prefix.
    /// </summary>
    public static explicit operator SdcASMEFeatureElementResult__Ref(Sdc__Ref source)
    {
        return new SdcASMEFeatureElementResult__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcASMEFeatureElementResult__Ref source)
    {
        return new Sdc__Ref(source.AsString);
    }

    public SdcASMEFeatureElementResult__Ref(string value)
    {
        // Any colon counts as a prefix, so "abc" becomes "ASMEFEATUREELEMENTRESULT:abc" while
        // "x:abc" is kept as is; a null value throws at Contains.
        if (value.Contains(":"))
        {
            this.AsString = value;
        }
        else
        {
            this.AsString = "ASMEFEATUREELEMENTRESULT:" + value;
        }
    }

    public SdcASMEFeatureElementResult__Ref(Guid source)
    {
        this.AsString = "ASMEFEATUREELEMENTRESULT:" + source.ToString();
    }

    public SdcASMEFeatureElementResult__Ref() : this(Guid.NewGuid())
    {
    }

    public string AsString { get; init; }

    /// <summary>
    /// Throws FormatException when the trailing text is not a GUID, as for a ref built from "abc".
    /// </summary>
    [JsonIgnore]
    public Guid AsGuid { get => Guid.Parse(GuidString); }
    public string GuidString
    {
        get => AsString.Split(':', StringSplitOptions.None).Last();
    }

    public override string ToString() => AsString;
    /// <summary>
    /// Uses ordinal string equality on the trailing text, so "A:1" equals "B:1", but GUID text that
    /// differs only in letter case does not match.
    /// </summary>
    public static bool operator ==(SdcASMEFeatureElementResult__Ref lhs, SdcASMEFeatureElementResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcASMEFeatureElementResult__Ref lhs, SdcASMEFeatureElementResult__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcASMEFeatureElementResult__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
        if (obj is SdcASMEFeatureElementResult__Ref as_SdcASMEFeatureElementResult__Ref)
        {
            return Equals(as_SdcASMEFeatureElementResult__Ref);
        }

        return false;
    }

    public override int GetHashCode()
    {
        // Hashes the text after the last colon only, like equality.
        return GuidString.GetHashCode();
    }

    public static SdcASMEFeatureElementResult__Ref Empty = new SdcASMEFeatureElementResult__Ref(Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcASMEFeatureElementResult);
}
