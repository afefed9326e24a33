/*
 * Typed, string-backed reference to an SdcASMESizeToleranceResult in the form
 * "ASMESIZETOLERANCERESULT:id". Constructors accept text, adding the prefix when no colon appears,
 * or a GUID, either supplied or newly generated. Only the text after the last colon defines
 * identity for ==, !=, Equals and GetHashCode, and AsGuid parses that same text. Casts with
 * Sdc__Ref carry AsString across unchanged.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;

/// <summary>
/// Conversion to and from text goes through SdcReferenceTypeConverter, and JSON goes through
/// SdcReferenceJsonConverter, so the wire form is whatever those converters produce.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMESizeToleranceResult__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMESizeToleranceResult__Ref : ISdc__Ref
{
    public const string Knuckle = "ASMESIZETOLERANCERESULT";
    public static explicit operator SdcASMESizeToleranceResult__Ref(Sdc__Ref source)
    {
        return new SdcASMESizeToleranceResult__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcASMESizeToleranceResult__Ref source)
    {
        return new Sdc__Ref(source.AsString);
    }

    public SdcASMESizeToleranceResult__Ref(string value)
    {
        // A colon anywhere marks the text as prefixed, so "k:3" is kept and "3" becomes
        // "ASMESIZETOLERANCERESULT:3".
        if (value.Contains(":"))
        {
            this.AsString = value;
        }
        else
        {
            this.AsString = "ASMESIZETOLERANCERESULT:" + value;
        }
    }

    public SdcASMESizeToleranceResult__Ref(Guid source)
    {
        this.AsString = "ASMESIZETOLERANCERESULT:" + source.ToString();
    }

    /// <summary>
    /// Chains to the GUID constructor with a newly generated GUID, giving each such ref its own id.
    /// </summary>
    public SdcASMESizeToleranceResult__Ref() : this(Guid.NewGuid())
    {
    }

    public string AsString { get; init; }

    /// <summary>
    /// Not serialized; throws FormatException for any trailing text that Guid.Parse rejects.
    /// </summary>
    [JsonIgnore]
    public Guid AsGuid { get => Guid.Parse(GuidString); }
    public string GuidString
    {
        get => AsString.Split(':', StringSplitOptions.None).Last();
    }

    public override string ToString() => AsString;
    /// <summary>
    /// Compares the trailing segments with ordinal string equality, so two refs with the same id
    /// but different prefixes are equal.
    /// </summary>
    public static bool operator ==(SdcASMESizeToleranceResult__Ref lhs, SdcASMESizeToleranceResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcASMESizeToleranceResult__Ref lhs, SdcASMESizeToleranceResult__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcASMESizeToleranceResult__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
        if (obj is SdcASMESizeToleranceResult__Ref as_SdcASMESizeToleranceResult__Ref)
        {
            return Equals(as_SdcASMESizeToleranceResult__Ref);
        }

        return false;
    }

    public override int GetHashCode()
    {
        // Hashes the text after the last colon only, like equality.
        return GuidString.GetHashCode();
    }

    public static SdcASMESizeToleranceResult__Ref Empty = new SdcASMESizeToleranceResult__Ref(Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcASMESizeToleranceResult);
}
