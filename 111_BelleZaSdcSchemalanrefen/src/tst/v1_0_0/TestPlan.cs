/*
 * Defines a test plan record that maps keys to test suites and to representations and is
 * serialized to JSON through its JsonProperty members. It also defines a value-type reference that
 * names a plan by a TESTPLAN-prefixed id. The plan has no name, and its reference converts only to
 * and from Sdc__Ref, not the business-entity reference types.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.tst.rep.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.tst.v1_0_0;

//-----------------------
// TestPlan Schema Type
//-----------------------

[JsonObject(MemberSerialization.OptIn)]
public class SdcTestPlan : ISdcTestPlan
{
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.tst:TestPlan-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName   = "TestPlan";
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
    
    [JsonProperty(PropertyName="suites", Required=Required.Default)] public Dictionary<string, ISdcTestSuite> Suites { get; set; } = new();
    [JsonProperty(PropertyName="reps", Required=Required.Default)] public Dictionary<string, ISdcRepresentation> Reps { get; set; } = new();
    

    /// <summary>
    /// Both dictionaries are rebuilt, so key changes on the copy stay separate, yet the suite and
    /// representation objects are shared with the source; a null dictionary makes ToDictionary
    /// throw.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcTestPlan
        {
            Suites = Suites.ToDictionary(entry => entry.Key, entry => entry.Value),
            Reps = Reps.ToDictionary(entry => entry.Key, entry => entry.Value)
        };
    }
}

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcTestPlan__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcTestPlan__Ref : ISdc__Ref
{
    public const string Knuckle = "TESTPLAN";
    
    public static readonly Type TypeReferredTo = typeof(SdcTestPlan);
    
    /// <summary>
    /// The explicit direction accepts any Sdc__Ref string; since it holds a colon, its prefix,
    /// whatever it is, is kept.
    /// </summary>
    public static explicit operator SdcTestPlan__Ref (Sdc__Ref source) => new (source.AsString);
    public static implicit operator Sdc__Ref (SdcTestPlan__Ref source) => new (source.AsString);

    public SdcTestPlan__Ref(string value)
    {
        AsString = value.Contains(":") ? value : "TESTPLAN:" + value;
    }
    public SdcTestPlan__Ref(Guid source)
    {
        AsString = "TESTPLAN:" + source;
    }
    /// <summary>
    /// Each call yields a new Guid, so two references made this way differ unless built from the
    /// same string or Guid.
    /// </summary>
    public SdcTestPlan__Ref() : this(Guid.NewGuid())
    {
        
    }
    
    public string AsString { get; init; }
    [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

    public string GuidString
    {
        get
        {
            string[] parts = AsString.Split(':');
            return parts.Last();
        }
    }
    
    public override string ToString() => AsString;

    public static bool operator == (SdcTestPlan__Ref lhs, SdcTestPlan__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator != (SdcTestPlan__Ref lhs, SdcTestPlan__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcTestPlan__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
        if (obj is SdcTestPlan__Ref t) 
            return Equals(t);
        return false;
    }

    public override int GetHashCode()
    {
        return GuidString.GetHashCode();
    }

    /// <summary>
    /// Empty holds Guid.Empty, so its GuidString parses back to Guid.Empty through AsGuid.
    /// </summary>
    public static SdcTestPlan__Ref Empty = new (Guid.Empty);
}
