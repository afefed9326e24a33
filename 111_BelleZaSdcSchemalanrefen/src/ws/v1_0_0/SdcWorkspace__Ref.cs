/*
 * Typed reference to any workspace, stored as a PREFIX:id string that gets the WORKSPACE prefix
 * only when the input holds no colon. Its TypeReferredTo is the ISdcWorkspace interface, and more
 * specific workspace references such as SdcReinforcedPlasticsWorkspace__Ref convert into it
 * implicitly, keeping their own prefix because conversions copy AsString. Equality and hashing
 * ignore the prefix and use the id after the last colon.
 */
using System;
using System.Linq;
using System.ComponentModel;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
namespace BelleZa.SdcSchema.lanrefen.ws.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcWorkspace__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcWorkspace__Ref : ISdc__Ref
{
    public const string Knuckle = "WORKSPACE";

    /// <summary>
    /// Unlike the references to concrete record types, this one names an interface.
    /// </summary>
    public static readonly Type TypeReferredTo = typeof(ISdcWorkspace);

    public static SdcWorkspace__Ref Empty = new SdcWorkspace__Ref(Guid.Empty);


    public static explicit operator SdcWorkspace__Ref(global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) => new SdcWorkspace__Ref(source.AsString);
    public static implicit operator global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(SdcWorkspace__Ref source) => new global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref(source.AsString);
    public static explicit operator SdcWorkspace__Ref(global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new SdcWorkspace__Ref(source.AsString);
    public static implicit operator global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcWorkspace__Ref source) => new global::BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString);
    public static explicit operator SdcWorkspace__Ref(global::BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcWorkspace__Ref(source.AsString);
    public static implicit operator global::BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcWorkspace__Ref source) => new global::BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

    /// <summary>
    /// A reinforced-plastics ref "REINFORCEDPLASTICSWORKSPACE:abc" widened to this type is stored
    /// unchanged, while plain "abc" becomes "WORKSPACE:abc".
    /// </summary>
    public SdcWorkspace__Ref(string value)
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
    public SdcWorkspace__Ref(Guid source)
        => AsString = $"{Knuckle}:{source.ToString()}";

    /// <summary>
    /// Each new() call gets a distinct id from Guid.NewGuid; Empty instead goes through the Guid
    /// constructor with Guid.Empty.
    /// </summary>
    public SdcWorkspace__Ref()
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
    /// Ids alone are matched, so a workspace ref and the reinforced-plastics ref it was converted
    /// from compare equal.
    /// </summary>
    public static bool operator ==(SdcWorkspace__Ref lhs, SdcWorkspace__Ref rhs)
        => lhs.GuidString == rhs.GuidString;

    public static bool operator !=(SdcWorkspace__Ref lhs, SdcWorkspace__Ref rhs)
        => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcWorkspace__Ref other)
        => GuidString == other.GuidString;

    public override bool Equals(object? obj)
        => obj is SdcWorkspace__Ref other
        && Equals(other);

    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode()
        => GuidString.GetHashCode();
}
