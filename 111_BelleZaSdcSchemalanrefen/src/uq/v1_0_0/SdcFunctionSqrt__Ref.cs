/*
 * Holds a reference to a square-root function as prefix-colon-identifier text. A reference is made
 * from a string, from a Guid or from a new Guid. It moves to the general function reference or the
 * base reference type by copying that text. Equality, inequality and hashing use only the segment
 * after the last colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

// ReSharper disable once CheckNamespace // allow subordinate namespaces for hierarchical type vocabularies
namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFunctionSqrt__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcFunctionSqrt__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "FUNCTIONSQRT";
    public static readonly Type TypeReferredTo = typeof(SdcFunctionSqrt);

    /// <summary>
    /// Explicit because the source may name another function kind; its text is kept whole since it
    /// contains a colon, and nothing ties it to square roots.
    /// </summary>
    public static explicit operator SdcFunctionSqrt__Ref(SdcFunction__Ref source)
        => new(source.AsString);

    public static implicit operator SdcFunction__Ref(SdcFunctionSqrt__Ref source)
        => new(source.AsString);

    public static explicit operator SdcFunctionSqrt__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        => new(source.AsString);

    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcFunctionSqrt__Ref source)
        => new(source.AsString);

    /// <summary>
    /// A null value throws when Contains is called. A colon anywhere means the text is stored
    /// verbatim, so "X:abc" keeps its foreign prefix.
    /// </summary>
    public SdcFunctionSqrt__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "FUNCTIONSQRT" + ":" + value;
        }
    }
    public SdcFunctionSqrt__Ref(Guid source)
    {
        AsString = "FUNCTIONSQRT" + ":" + source;
    }

    public SdcFunctionSqrt__Ref()
        : this(Guid.NewGuid())
    {
    }
    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get => Guid.Parse(GuidString); }

    public string GuidString { get => AsString.Split(":").Last(); }

    public override string ToString()
    {
        return AsString;
    }

    public static Boolean operator ==(SdcFunctionSqrt__Ref lhs, SdcFunctionSqrt__Ref rhs)
    {
        return lhs.GuidString == rhs.GuidString;
    }

    public static Boolean operator !=(SdcFunctionSqrt__Ref lhs, SdcFunctionSqrt__Ref rhs)
    {
        return lhs.GuidString != rhs.GuidString;
    }

    public Boolean Equals(SdcFunctionSqrt__Ref other)
    {
        return GuidString == other.GuidString;
    }

    /// <summary>
    /// Boxed values of other types, including other reference kinds with the same identifier, give
    /// false here, even though the typed operators would match them after conversion.
    /// </summary>
    public override Boolean Equals(Object obj)
    {
        if (obj is SdcFunctionSqrt__Ref)
        {
            SdcFunctionSqrt__Ref comparator = (SdcFunctionSqrt__Ref) obj;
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
    public static SdcFunctionSqrt__Ref Empty = new SdcFunctionSqrt__Ref(Guid.Empty);
}
