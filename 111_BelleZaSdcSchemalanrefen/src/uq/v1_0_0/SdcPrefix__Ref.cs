/*
 * Names a unit prefix through text of the form prefix, colon, identifier. It converts implicitly
 * to the entity reference and the base reference type and explicitly back from them, each time by
 * handing over the full text. Equality and hashing compare only what follows the last colon, so
 * the kind marker never separates two references.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

// ReSharper disable once CheckNamespace // allow subordinate namespaces for hierarchical reference type vocabularies
namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcPrefix__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcPrefix__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "PREFIX";
    public static readonly Type TypeReferredTo = typeof(SdcPrefix);

    /// <summary>
    /// Explicit: the entity reference's text is taken as given, and nothing checks that it names a
    /// prefix.
    /// </summary>
    public static explicit operator SdcPrefix__Ref(SdcEntity__Ref source)
        => new(source.AsString);

    public static implicit operator SdcEntity__Ref(SdcPrefix__Ref source)
        => new(source.AsString);

    public static explicit operator SdcPrefix__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        => new(source.AsString);

    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcPrefix__Ref source)
        => new(source.AsString);

    /// <summary>
    /// "abc" becomes "PREFIX:abc"; any text with a colon, such as "QUANTITY:abc", is stored
    /// unchanged.
    /// </summary>
    public SdcPrefix__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "PREFIX" + ":" + value;
        }
    }
    public SdcPrefix__Ref(Guid source)
    {
        AsString = "PREFIX" + ":" + source;
    }

    public SdcPrefix__Ref()
        : this(Guid.NewGuid())
    {
    }
    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid { get => Guid.Parse(GuidString); }

    /// <summary>
    /// Recomputed on each call by splitting the whole key; "PREFIX:abc" yields "abc".
    /// </summary>
    public string GuidString { get => AsString.Split(":").Last(); }

    public override string ToString()
    {
        return AsString;
    }

    public static Boolean operator ==(SdcPrefix__Ref lhs, SdcPrefix__Ref rhs)
    {
        return lhs.GuidString == rhs.GuidString;
    }

    public static Boolean operator !=(SdcPrefix__Ref lhs, SdcPrefix__Ref rhs)
    {
        return lhs.GuidString != rhs.GuidString;
    }

    public Boolean Equals(SdcPrefix__Ref other)
    {
        return GuidString == other.GuidString;
    }

    /// <summary>
    /// Only boxed SdcPrefix__Ref values can match; anything else, including null, gives false.
    /// </summary>
    public override Boolean Equals(Object obj)
    {
        if (obj is SdcPrefix__Ref)
        {
            SdcPrefix__Ref comparator = (SdcPrefix__Ref) obj;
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
    public static SdcPrefix__Ref Empty = new SdcPrefix__Ref(Guid.Empty);
}
