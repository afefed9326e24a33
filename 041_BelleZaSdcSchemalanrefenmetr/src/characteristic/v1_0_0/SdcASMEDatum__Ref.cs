/*
 * References a datum by a text identifier of the form "ASMEDATUM:guid". Implicit conversions widen
 * it to the base-datum reference and to the generic Sdc__Ref. Explicit conversions narrow back
 * from either of them by reusing their AsString. The string constructor adds the prefix only when
 * the input lacks a colon. Comparison and hashing use only the text after the last colon.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMEDatum__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMEDatum__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
        public const string Knuckle = "ASMEDATUM";

    public static SdcASMEDatum__Ref Empty = new SdcASMEDatum__Ref(System.Guid.Empty);

    public static readonly Type TypeReferredTo = typeof(SdcASMEDatum);
    /// <summary>
    /// Narrowing does not check the source's prefix. A base-datum reference pointing at another
    /// kind of datum keeps its own prefix after the cast.
    /// </summary>
    public static explicit operator SdcASMEDatum__Ref(SdcBaseDatum__Ref source)
    {
        return new SdcASMEDatum__Ref(source.AsString);
    }

    /// <summary>
    /// Widening passes AsString through unchanged, so a round trip through SdcBaseDatum__Ref keeps
    /// the same text.
    /// </summary>
    public static implicit operator SdcBaseDatum__Ref(SdcASMEDatum__Ref source)
    {
        return new SdcBaseDatum__Ref(source.AsString);
    }

    public static explicit operator SdcASMEDatum__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
    {
        return new SdcASMEDatum__Ref(source.AsString);
    }

    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcASMEDatum__Ref source)
    {
        return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    }

    /// <summary>
    /// "1234" becomes "ASMEDATUM:1234". Any value that contains a colon, whatever its prefix, is
    /// stored verbatim.
    /// </summary>
    public SdcASMEDatum__Ref (string value)
    {
        if (value.Contains(":")) { AsString = value; return; }
        AsString = "ASMEDATUM:" + value;
    }

    /// <summary>
    /// Guid.ToString uses the default "D" format, which is 32 hex digits with hyphens and no
    /// braces.
    /// </summary>
    public SdcASMEDatum__Ref(System.Guid source) {
        AsString = "ASMEDATUM:" + source.ToString();
    }

    /// <summary>
    /// Each call to new with no arguments produces a new random GUID. default(SdcASMEDatum__Ref)
    /// does not run this constructor.
    /// </summary>
    public SdcASMEDatum__Ref () : this(Guid.NewGuid()) { }

    public string AsString { get; init; }
    [JsonIgnore]
    public Guid AsGuid
    {
        get
        {
            // This parses the tail on every access and throws FormatException when the tail is not
            // a GUID.
            return Guid.Parse(GuidString);
        }
    }
    
        public string GuidString
    {
        get { 
            // "ASMEDATUM:1234" yields "1234". For "a:b:c", only "c" is returned.
            return AsString.Split(':').Last();
        }
    }

    public override String ToString()
    {
        return AsString;
    }

    /// <summary>
    /// The comparison ignores the prefix, so refs built from the same GUID through different
    /// wrapper types compare equal.
    /// </summary>
    public static bool operator ==(SdcASMEDatum__Ref lhs, SdcASMEDatum__Ref rhs)
    {
        return lhs.GuidString == rhs.GuidString;
    }

    public static bool operator !=(SdcASMEDatum__Ref lhs, SdcASMEDatum__Ref rhs)
    {
        return lhs.GuidString != rhs.GuidString;
    }

    public bool Equals(SdcASMEDatum__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
 // Only boxed SdcASMEDatum__Ref values can be equal. Any other type, or null, returns false.
 if (obj is SdcASMEDatum__Ref) return Equals((SdcASMEDatum__Ref)obj);
        return false;
    }

    public override int GetHashCode()
    {
        // Hashes the text after the last colon only, like equality.
        return GuidString.GetHashCode();
    }

}
