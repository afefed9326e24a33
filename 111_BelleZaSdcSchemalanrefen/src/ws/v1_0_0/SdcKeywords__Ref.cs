/*
 * Typed reference to a keywords record, held as one PREFIX:id string in AsString. Values without a
 * colon get the KEYWORDS prefix, and values with one are stored verbatim, which lets conversions
 * from business-entity and generic references keep the source's prefix. Only the id after the last
 * colon takes part in comparisons and hashing.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
namespace BelleZa.SdcSchema.lanrefen.ws.v1_0_0;


[TypeConverter(typeof(SdcReferenceTypeConverter<SdcKeywords__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcKeywords__Ref : ISdc__Ref
{
    public const string Knuckle = "KEYWORDS";

    public static readonly Type TypeReferredTo = typeof(SdcKeywords);

    public static SdcKeywords__Ref Empty = new SdcKeywords__Ref(Guid.Empty);


    /// <summary>
    /// Only business-entity, business-entity-abstract and generic references convert to and from
    /// this type; each direction copies AsString, so a generic ref "X:42" cast to this type keeps
    /// "X:42".
    /// </summary>
    public static explicit operator SdcKeywords__Ref(global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) => new SdcKeywords__Ref(source.AsString);
    public static implicit operator global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcKeywords__Ref source) => new global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(source.AsString);
    public static explicit operator SdcKeywords__Ref(global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new SdcKeywords__Ref(source.AsString);
    public static implicit operator global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcKeywords__Ref source) => new global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString);
    public static explicit operator SdcKeywords__Ref(global::BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcKeywords__Ref(source.AsString);
    public static implicit operator global::BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcKeywords__Ref source) => new global::BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// A string with no colon, such as "k1", becomes "KEYWORDS:k1"; the colon test covers the whole
    /// string, not just a leading prefix.
    /// </summary>
    public SdcKeywords__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = $"{Knuckle}:{value}";
        }
    }
    public SdcKeywords__Ref(Guid source)
        => AsString = $"{Knuckle}:{source.ToString()}";

    public SdcKeywords__Ref()
        : this (Guid.NewGuid())
    {
    }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid => Guid.Parse(GuidString);

    public string GuidString => AsString.Split(':').Last();

    public override string ToString()
        => AsString;

    /// <summary>
    /// Two refs whose AsString differ only in prefix, like "KEYWORDS:7" and "X:7", compare equal.
    /// </summary>
    public static bool operator ==(SdcKeywords__Ref lhs, SdcKeywords__Ref rhs)
        => lhs.GuidString == rhs.GuidString;

    public static bool operator !=(SdcKeywords__Ref lhs, SdcKeywords__Ref rhs)
        => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcKeywords__Ref other)
        => GuidString == other.GuidString;

    public override bool Equals(object? obj)
        => obj is SdcKeywords__Ref other
        && Equals(other);

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode()
        => GuidString.GetHashCode();
}
