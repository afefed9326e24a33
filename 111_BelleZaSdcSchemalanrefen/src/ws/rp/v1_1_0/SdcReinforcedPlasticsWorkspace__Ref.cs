/*
 * Typed reference to a reinforced-plastics workspace, stored as one string of the form PREFIX:id,
 * where the prefix is the Knuckle constant unless the input already has a colon. Conversions to
 * and from more general reference types pass AsString through unchanged, so a prefix set by one
 * reference type survives conversion to another. Identity, equality and hashing look only at the
 * text after the last colon.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_1_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcReinforcedPlasticsWorkspace__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcReinforcedPlasticsWorkspace__Ref : ISdc__Ref
{
    public const string Knuckle = "REINFORCEDPLASTICSWORKSPACE";

    public static readonly Type TypeReferredTo = typeof(SdcReinforcedPlasticsWorkspace);

    public static SdcReinforcedPlasticsWorkspace__Ref Empty = new SdcReinforcedPlasticsWorkspace__Ref(Guid.Empty);


    /// <summary>
    /// Widening to a more general reference is implicit and narrowing back is explicit; both go
    /// through the string constructor, so "WORKSPACE:abc" converted here stays "WORKSPACE:abc"
    /// rather than gaining this type's prefix.
    /// </summary>
    public static explicit operator SdcReinforcedPlasticsWorkspace__Ref(global::BelleZa.SdcSchema.lanrefen.ws.v1_0_0.SdcWorkspace__Ref source) => new SdcReinforcedPlasticsWorkspace__Ref(source.AsString);
    public static implicit operator global::BelleZa.SdcSchema.lanrefen.ws.v1_0_0.SdcWorkspace__Ref(SdcReinforcedPlasticsWorkspace__Ref source) => new global::BelleZa.SdcSchema.lanrefen.ws.v1_0_0.SdcWorkspace__Ref(source.AsString);
    public static explicit operator SdcReinforcedPlasticsWorkspace__Ref(global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) => new SdcReinforcedPlasticsWorkspace__Ref(source.AsString);
    public static implicit operator global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcReinforcedPlasticsWorkspace__Ref source) => new global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(source.AsString);
    public static explicit operator SdcReinforcedPlasticsWorkspace__Ref(global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new SdcReinforcedPlasticsWorkspace__Ref(source.AsString);
    public static implicit operator global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcReinforcedPlasticsWorkspace__Ref source) => new global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString);
    public static explicit operator SdcReinforcedPlasticsWorkspace__Ref(global::BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcReinforcedPlasticsWorkspace__Ref(source.AsString);
    public static implicit operator global::BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcReinforcedPlasticsWorkspace__Ref source) => new global::BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// Any colon anywhere counts as an existing prefix: "abc" becomes
    /// "REINFORCEDPLASTICSWORKSPACE:abc", while "x:abc" is stored as given.
    /// </summary>
    public SdcReinforcedPlasticsWorkspace__Ref(string value)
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
    public SdcReinforcedPlasticsWorkspace__Ref(Guid source)
        => AsString = $"{Knuckle}:{source.ToString()}";

    /// <summary>
    /// new() with no arguments mints a fresh random Guid each time; default(...) bypasses this
    /// constructor.
    /// </summary>
    public SdcReinforcedPlasticsWorkspace__Ref()
        : this (Guid.NewGuid())
    {
    }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid => Guid.Parse(GuidString);

    /// <summary>
    /// The last piece of the split is taken, so "a:b:c" yields "c".
    /// </summary>
    public string GuidString => AsString.Split(':').Last();

    public override string ToString()
        => AsString;

    /// <summary>
    /// Only ids are compared, so refs with different prefixes but the same id, such as
    /// "WORKSPACE:abc" and "REINFORCEDPLASTICSWORKSPACE:abc", are equal.
    /// </summary>
    public static bool operator ==(SdcReinforcedPlasticsWorkspace__Ref lhs, SdcReinforcedPlasticsWorkspace__Ref rhs)
        => lhs.GuidString == rhs.GuidString;

    public static bool operator !=(SdcReinforcedPlasticsWorkspace__Ref lhs, SdcReinforcedPlasticsWorkspace__Ref rhs)
        => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcReinforcedPlasticsWorkspace__Ref other)
        => GuidString == other.GuidString;

    public override bool Equals(object? obj)
        => obj is SdcReinforcedPlasticsWorkspace__Ref other
        && Equals(other);

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode()
        => GuidString.GetHashCode();
}
