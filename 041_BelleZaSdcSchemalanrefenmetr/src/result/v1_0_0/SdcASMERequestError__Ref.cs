/*
 * A value-type reference to an SdcASMERequestError, held as "ASMEREQUESTERROR:id" text. The string
 * constructor prepends the prefix only when the text has no colon, and the GUID constructors
 * always prepend it. Equality, inequality and hashing compare just the segment after the last
 * colon, so the prefix is irrelevant to identity. Conversions with Sdc__Ref copy AsString both
 * ways.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMERequestError__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMERequestError__Ref : ISdc__Ref
{
    public const string Knuckle = "ASMEREQUESTERROR";
    /// <summary>
    /// Converts through the string constructor; a source string that already has a colon is taken
    /// without checking its prefix.
    /// </summary>
    public static explicit operator SdcASMERequestError__Ref(Sdc__Ref source)
    {
        return new SdcASMERequestError__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcASMERequestError__Ref source)
    {
        return new Sdc__Ref(source.AsString);
    }

    public SdcASMERequestError__Ref(string value)
    {
        // "e1" becomes "ASMEREQUESTERROR:e1", while "X:e1" stays as is because it already contains
        // a colon.
        if (value.Contains(":"))
        {
            this.AsString = value;
        }
        else
        {
            this.AsString = "ASMEREQUESTERROR:" + value;
        }
    }

    public SdcASMERequestError__Ref(Guid source)
    {
        this.AsString = "ASMEREQUESTERROR:" + source.ToString();
    }

    public SdcASMERequestError__Ref() : this(Guid.NewGuid())
    {
    }

    public string AsString { get; init; }

    /// <summary>
    /// Each read re-parses GuidString and throws FormatException when that text is not a GUID.
    /// </summary>
    [JsonIgnore]
    public Guid AsGuid { get => Guid.Parse(GuidString); }
    public string GuidString
    {
        get => AsString.Split(':', StringSplitOptions.None).Last();
    }

    public override string ToString() => AsString;
    /// <summary>
    /// Ordinal comparison of the trailing segments: "A:7" equals "B:7", but "A:7" differs from
    /// "A:07".
    /// </summary>
    public static bool operator ==(SdcASMERequestError__Ref lhs, SdcASMERequestError__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcASMERequestError__Ref lhs, SdcASMERequestError__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcASMERequestError__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
        if (obj is SdcASMERequestError__Ref as_SdcASMERequestError__Ref)
        {
            return Equals(as_SdcASMERequestError__Ref);
        }

        return false;
    }

    public override int GetHashCode()
    {
        // Hashes the text after the last colon only, like equality.
        return GuidString.GetHashCode();
    }

    public static SdcASMERequestError__Ref Empty = new SdcASMERequestError__Ref(Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcASMERequestError);
}
