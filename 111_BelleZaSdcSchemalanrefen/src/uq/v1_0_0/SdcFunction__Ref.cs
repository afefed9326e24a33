/*
 * Refers to any function object, with ISdcFunction as its target type, through
 * prefix-colon-identifier text. Specific function references convert to it implicitly and back
 * explicitly, keeping their own prefixes. It converts to and from the base reference type the same
 * way. Comparisons and hashing use only the identifier after the last colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

// ReSharper disable once CheckNamespace // allow subordinate namespaces for hierarchical type vocabularies
namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFunction__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcFunction__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "FUNCTION";
    public static readonly Type TypeReferredTo = typeof(ISdcFunction);

    /// <summary>
    /// The text is handed to the string constructor, which keeps it whole when it has a colon.
    /// </summary>
    public static explicit operator SdcFunction__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        => new(source.AsString);

    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFunction__Ref source)
        => new(source.AsString);

    /// <summary>
    /// Adds the "FUNCTION" prefix only to colon-free input: "abc" becomes "FUNCTION:abc", while
    /// "FUNCTIONSQRT:abc" stays as is.
    /// </summary>
    public SdcFunction__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "FUNCTION" + ":" + value;
        }
    }
    public SdcFunction__Ref(Guid source)
    {
        AsString = "FUNCTION" + ":" + source;
    }

    public SdcFunction__Ref()
        : this(Guid.NewGuid())
    {
    }
    public string AsString { get; init; }

    /// <summary>
    /// Throws FormatException unless the identifier segment is Guid text.
    /// </summary>
    [JsonIgnore]
    public Guid AsGuid { get => Guid.Parse(GuidString); }

    public string GuidString { get => AsString.Split(":").Last(); }

    public override string ToString()
    {
        return AsString;
    }

    public static Boolean operator ==(SdcFunction__Ref lhs, SdcFunction__Ref rhs)
    {
        return lhs.GuidString == rhs.GuidString;
    }

    public static Boolean operator !=(SdcFunction__Ref lhs, SdcFunction__Ref rhs)
    {
        return lhs.GuidString != rhs.GuidString;
    }

    public Boolean Equals(SdcFunction__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override Boolean Equals(Object obj)
    {
        if (obj is SdcFunction__Ref)
        {
            SdcFunction__Ref comparator = (SdcFunction__Ref) obj;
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
    /// <summary>
    /// Reference built from Guid.Empty, compared like any other by its identifier text.
    /// </summary>
    public static SdcFunction__Ref Empty = new SdcFunction__Ref(Guid.Empty);
}
