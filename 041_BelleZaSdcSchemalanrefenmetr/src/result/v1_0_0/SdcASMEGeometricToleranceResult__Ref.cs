/*
 * Wraps a reference to an SdcASMEGeometricToleranceResult in one string whose form is
 * "ASMEGEOMETRICTOLERANCERESULT:id". Colon-free input gets that prefix; input with any colon is
 * kept verbatim; the GUID constructors write the prefix plus the GUID text. Every identity
 * operation, from == to GetHashCode, reads only the text after the last colon. Casts to and from
 * the untyped Sdc__Ref pass AsString through.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMEGeometricToleranceResult__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMEGeometricToleranceResult__Ref : ISdc__Ref
{
    public const string Knuckle = "ASMEGEOMETRICTOLERANCERESULT";
    /// <summary>
    /// No check is made that the source carries this type's prefix; "OTHER:9" becomes a ref whose
    /// AsString is "OTHER:9".
    /// </summary>
    public static explicit operator SdcASMEGeometricToleranceResult__Ref(Sdc__Ref source)
    {
        return new SdcASMEGeometricToleranceResult__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcASMEGeometricToleranceResult__Ref source)
    {
        return new Sdc__Ref(source.AsString);
    }

    public SdcASMEGeometricToleranceResult__Ref(string value)
    {
        // Decides prefixing by the mere presence of a colon, so "a:b" is kept and "ab" becomes
        // "ASMEGEOMETRICTOLERANCERESULT:ab"; null input throws.
        if (value.Contains(":"))
        {
            this.AsString = value;
        }
        else
        {
            this.AsString = "ASMEGEOMETRICTOLERANCERESULT:" + value;
        }
    }

    public SdcASMEGeometricToleranceResult__Ref(Guid source)
    {
        this.AsString = "ASMEGEOMETRICTOLERANCERESULT:" + source.ToString();
    }

    /// <summary>
    /// Supplies a fresh random GUID, so every call creates a distinct id.
    /// </summary>
    public SdcASMEGeometricToleranceResult__Ref() : this(Guid.NewGuid())
    {
    }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get => Guid.Parse(GuidString); }
    public string GuidString
    {
        // Splits on each colon and keeps the last piece; a value like "A:B:c" yields "c".
        get => AsString.Split(':', StringSplitOptions.None).Last();
    }

    public override string ToString() => AsString;
    /// <summary>
    /// Because only trailing text is compared, refs with different prefixes but the same id are
    /// equal.
    /// </summary>
    public static bool operator ==(SdcASMEGeometricToleranceResult__Ref lhs, SdcASMEGeometricToleranceResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcASMEGeometricToleranceResult__Ref lhs, SdcASMEGeometricToleranceResult__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcASMEGeometricToleranceResult__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
        if (obj is SdcASMEGeometricToleranceResult__Ref as_SdcASMEGeometricToleranceResult__Ref)
        {
            return Equals(as_SdcASMEGeometricToleranceResult__Ref);
        }

        return false;
    }

    public override int GetHashCode()
    {
        // Hashes the text after the last colon only, like equality.
        return GuidString.GetHashCode();
    }

    public static SdcASMEGeometricToleranceResult__Ref Empty = new SdcASMEGeometricToleranceResult__Ref(Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcASMEGeometricToleranceResult);
}
