/*
 * A value-type reference to an SdcASMEGdtErrorCode, kept as one "ASMEGDTERRORCODE:id" string. The
 * string constructor prefixes only colon-free text, and the GUID constructors format the id from a
 * given or newly generated GUID. Comparisons and hashing look only at the segment after the last
 * colon, so the prefix never affects identity. Conversions to and from Sdc__Ref reuse AsString as
 * it is.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMEGdtErrorCode__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMEGdtErrorCode__Ref : ISdc__Ref
{
    public const string Knuckle = "ASMEGDTERRORCODE";
    /// <summary>
    /// The explicit cast goes through the string constructor, so an untyped ref with a different
    /// prefix keeps that prefix.
    /// </summary>
    public static explicit operator SdcASMEGdtErrorCode__Ref(Sdc__Ref source)
    {
        return new SdcASMEGdtErrorCode__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcASMEGdtErrorCode__Ref source)
    {
        return new Sdc__Ref(source.AsString);
    }

    public SdcASMEGdtErrorCode__Ref(string value)
    {
        // For example, "42" becomes "ASMEGDTERRORCODE:42", while "ANY:42" is stored unchanged.
        if (value.Contains(":"))
        {
            this.AsString = value;
        }
        else
        {
            this.AsString = "ASMEGDTERRORCODE:" + value;
        }
    }

    public SdcASMEGdtErrorCode__Ref(Guid source)
    {
        this.AsString = "ASMEGDTERRORCODE:" + source.ToString();
    }

    public SdcASMEGdtErrorCode__Ref() : this(Guid.NewGuid())
    {
    }

    public string AsString { get; init; }

    /// <summary>
    /// Parses GuidString on every read and throws FormatException if that segment is not a valid
    /// GUID.
    /// </summary>
    [JsonIgnore]
    public Guid AsGuid { get => Guid.Parse(GuidString); }
    public string GuidString
    {
        get => AsString.Split(':', StringSplitOptions.None).Last();
    }

    public override string ToString() => AsString;
    /// <summary>
    /// Ordinal, case-sensitive text comparison of the trailing segments, so "P:1" and "Q:1" are
    /// equal.
    /// </summary>
    public static bool operator ==(SdcASMEGdtErrorCode__Ref lhs, SdcASMEGdtErrorCode__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcASMEGdtErrorCode__Ref lhs, SdcASMEGdtErrorCode__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcASMEGdtErrorCode__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
        if (obj is SdcASMEGdtErrorCode__Ref as_SdcASMEGdtErrorCode__Ref)
        {
            return Equals(as_SdcASMEGdtErrorCode__Ref);
        }

        return false;
    }

    public override int GetHashCode()
    {
        // Hashes the text after the last colon only, like equality.
        return GuidString.GetHashCode();
    }

    public static SdcASMEGdtErrorCode__Ref Empty = new SdcASMEGdtErrorCode__Ref(Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcASMEGdtErrorCode);
}
