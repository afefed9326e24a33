/*
 * Identifies a natural-log function object by text of the form prefix, colon, identifier. The
 * prefix marks the reference kind, and the part after the last colon carries identity.
 * Constructors build that text from a string, a Guid or a new Guid. Conversion operators pass the
 * same text to and from the general function reference and the base reference type. Equality and
 * hashing look only at the identifier part, so the prefix never affects comparison.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

// ReSharper disable once CheckNamespace // allow subordinate namespaces for hierarchical reference type vocabularies
namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFunctionNaturalLog__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcFunctionNaturalLog__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    /// <summary>
    /// Prefix for this reference kind; the constructors write the same literal rather than reading
    /// this constant.
    /// </summary>
    public const string Knuckle = "FUNCTIONNATURALLOG";
    public static readonly Type TypeReferredTo = typeof(SdcFunctionNaturalLog);

    /// <summary>
    /// The source text already holds a colon, so it is kept whole: "FUNCTION:abc" stays
    /// "FUNCTION:abc" and still equals the source by identifier.
    /// </summary>
    public static explicit operator SdcFunctionNaturalLog__Ref(SdcFunction__Ref source)
        => new(source.AsString);

    public static implicit operator SdcFunction__Ref(SdcFunctionNaturalLog__Ref source)
        => new(source.AsString);

    public static explicit operator SdcFunctionNaturalLog__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        => new(source.AsString);

    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFunctionNaturalLog__Ref source)
        => new(source.AsString);

    /// <summary>
    /// A value that already holds a colon is stored unchanged, whatever its prefix; otherwise the
    /// prefix is added, so "abc" becomes "FUNCTIONNATURALLOG:abc".
    /// </summary>
    public SdcFunctionNaturalLog__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "FUNCTIONNATURALLOG" + ":" + value;
        }
    }
    public SdcFunctionNaturalLog__Ref(Guid source)
    {
        AsString = "FUNCTIONNATURALLOG" + ":" + source;
    }

    public SdcFunctionNaturalLog__Ref()
        : this(Guid.NewGuid())
    {
    }
    public string AsString { get; init; }

    /// <summary>
    /// Guid.Parse throws FormatException when the text after the last colon is not Guid text, as
    /// with keys built from plain strings such as "abc".
    /// </summary>
    [JsonIgnore]
    public Guid AsGuid { get => Guid.Parse(GuidString); }

    public string GuidString { get => AsString.Split(":").Last(); }

    public override string ToString()
    {
        return AsString;
    }

    public static Boolean operator ==(SdcFunctionNaturalLog__Ref lhs, SdcFunctionNaturalLog__Ref rhs)
    {
        return lhs.GuidString == rhs.GuidString;
    }

    public static Boolean operator !=(SdcFunctionNaturalLog__Ref lhs, SdcFunctionNaturalLog__Ref rhs)
    {
        return lhs.GuidString != rhs.GuidString;
    }

    public Boolean Equals(SdcFunctionNaturalLog__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override Boolean Equals(Object obj)
    {
        if (obj is SdcFunctionNaturalLog__Ref)
        {
            SdcFunctionNaturalLog__Ref comparator = (SdcFunctionNaturalLog__Ref) obj;
            return Equals(comparator);
        }

        return false;
    }

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode()
    {
        return this.GuidString.GetHashCode();
    }
    public static SdcFunctionNaturalLog__Ref Empty = new SdcFunctionNaturalLog__Ref(Guid.Empty);
}
