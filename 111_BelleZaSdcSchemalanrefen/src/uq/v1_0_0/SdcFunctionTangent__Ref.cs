/*
 * Points to a tangent function through text of the form prefix, colon, identifier. Conversions to
 * and from the general function reference and the base reference type pass that text along, and a
 * text that already contains a colon is kept unchanged. Identity, equality and hashing depend only
 * on the text after the last colon. The Guid constructors fill that part with a Guid, and AsGuid
 * parses it back.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

// ReSharper disable once CheckNamespace // allow subordinate namespaces for hierarchical reference type vocabularies
namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFunctionTangent__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcFunctionTangent__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "FUNCTIONTANGENT";
    /// <summary>
    /// The concrete type this reference kind points at.
    /// </summary>
    public static readonly Type TypeReferredTo = typeof(SdcFunctionTangent);

    public static explicit operator SdcFunctionTangent__Ref(SdcFunction__Ref source)
        => new(source.AsString);

    public static implicit operator SdcFunction__Ref(SdcFunctionTangent__Ref source)
        => new(source.AsString);

    public static explicit operator SdcFunctionTangent__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        => new(source.AsString);

    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFunctionTangent__Ref source)
        => new(source.AsString);

    /// <summary>
    /// Example: "abc" becomes "FUNCTIONTANGENT:abc", while "FUNCTIONTANGENT:abc" and "FUNCTION:abc"
    /// are stored as given.
    /// </summary>
    public SdcFunctionTangent__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "FUNCTIONTANGENT" + ":" + value;
        }
    }
    public SdcFunctionTangent__Ref(Guid source)
    {
        AsString = "FUNCTIONTANGENT" + ":" + source;
    }

    public SdcFunctionTangent__Ref()
        : this(Guid.NewGuid())
    {
    }
    /// <summary>
    /// Full key including the prefix. ToString returns it and the conversion operators pass it on,
    /// while comparisons ignore everything up to the last colon.
    /// </summary>
    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get => Guid.Parse(GuidString); }

    public string GuidString { get => AsString.Split(":").Last(); }

    public override string ToString()
    {
        return AsString;
    }

    public static Boolean operator ==(SdcFunctionTangent__Ref lhs, SdcFunctionTangent__Ref rhs)
    {
        return lhs.GuidString == rhs.GuidString;
    }

    public static Boolean operator !=(SdcFunctionTangent__Ref lhs, SdcFunctionTangent__Ref rhs)
    {
        return lhs.GuidString != rhs.GuidString;
    }

    public Boolean Equals(SdcFunctionTangent__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override Boolean Equals(Object obj)
    {
        if (obj is SdcFunctionTangent__Ref)
        {
            SdcFunctionTangent__Ref comparator = (SdcFunctionTangent__Ref) obj;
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
    /// Shared reference built from Guid.Empty through the Guid constructor, so it equals any
    /// reference of a related kind whose identifier is that same Guid text.
    /// </summary>
    public static SdcFunctionTangent__Ref Empty = new SdcFunctionTangent__Ref(Guid.Empty);
}
