/*
 * Refers to a quantity object using text shaped as prefix, colon, identifier. The string
 * constructor adds "QUANTITY" only to colon-free input, and the Guid constructors always add it.
 * Conversions to and from the entity and base reference types carry the full text across.
 * Comparisons, hashing and AsGuid all work from the segment after the last colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

// ReSharper disable once CheckNamespace // allow subordinate namespaces for hierarchical type vocabularies
namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcQuantity__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcQuantity__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "QUANTITY";
    /// <summary>
    /// Target type of this reference kind, the concrete SdcQuantity class.
    /// </summary>
    public static readonly Type TypeReferredTo = typeof(SdcQuantity);

    public static explicit operator SdcQuantity__Ref(SdcEntity__Ref source)
        => new(source.AsString);

    public static implicit operator SdcEntity__Ref(SdcQuantity__Ref source)
        => new(source.AsString);

    public static explicit operator SdcQuantity__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source)
        => new(source.AsString);

    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcQuantity__Ref source)
        => new(source.AsString);

    public SdcQuantity__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "QUANTITY" + ":" + value;
        }
    }
    /// <summary>
    /// Gives "QUANTITY:" followed by the Guid's hyphenated text, which AsGuid can parse back.
    /// </summary>
    public SdcQuantity__Ref(Guid source)
    {
        AsString = "QUANTITY" + ":" + source;
    }

    /// <summary>
    /// Every call makes a distinct reference from a new Guid, unlike `default`, which leaves
    /// AsString null.
    /// </summary>
    public SdcQuantity__Ref()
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

    /// <summary>
    /// Identifier-only comparison: a key "X:abc" stored here equals "QUANTITY:abc".
    /// </summary>
    public static Boolean operator ==(SdcQuantity__Ref lhs, SdcQuantity__Ref rhs)
    {
        return lhs.GuidString == rhs.GuidString;
    }

    public static Boolean operator !=(SdcQuantity__Ref lhs, SdcQuantity__Ref rhs)
    {
        return lhs.GuidString != rhs.GuidString;
    }

    public Boolean Equals(SdcQuantity__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override Boolean Equals(Object obj)
    {
        if (obj is SdcQuantity__Ref)
        {
            SdcQuantity__Ref comparator = (SdcQuantity__Ref) obj;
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
    public static SdcQuantity__Ref Empty = new SdcQuantity__Ref(Guid.Empty);
}
