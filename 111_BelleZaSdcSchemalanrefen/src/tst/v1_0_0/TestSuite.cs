/*
 * Defines a test suite record and a value-type reference to it. The record maps keys to tests,
 * system instances and requirements, holds optional notes and a required name, and is written to
 * JSON only through its JsonProperty members. Clone rebuilds the dictionaries but shares their
 * values, while it copies the notes through their own Clone. The reference stores a
 * TESTSUITE-prefixed id string and converts to and from the wider reference types by passing that
 * string through.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.tst.v1_0_0;

//-----------------------
// TestSuite Schema Type
//-----------------------

[JsonObject(MemberSerialization.OptIn)]
public class SdcTestSuite : ISdcTestSuite
{
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.tst:TestSuite-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName   = "TestSuite";
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
    
    [JsonProperty(PropertyName="tests", Required=Required.Default)] public Dictionary<string, ISdcTest> Tests { get; set; } = new();
    [JsonProperty(PropertyName="systems", Required=Required.Default)] public Dictionary<string, ISdcSystemInstance> Systems { get; set; } = new();
    /// <summary>
    /// NullValueHandling.Ignore leaves the notes key out of the output when Notes is null; unlike
    /// the dictionaries, Notes has no initializer and starts null.
    /// </summary>
    [JsonProperty(PropertyName="notes", NullValueHandling=NullValueHandling.Ignore)] public ISdcComment? Notes { get; set; }
    [JsonProperty(PropertyName="requirements", Required=Required.Default)] public Dictionary<string, ISdcRequirements> Requirements { get; set; } = new();
    /// <summary>
    /// Required.Always: a missing or null name makes deserialization throw.
    /// </summary>
    [JsonProperty(PropertyName="name", Required=Required.Always)] public string Name { get; set; } = "";
    

    public virtual object Clone()
    {
        // Notes alone is copied by calling its own Clone and casting back to ISdcComment, so that
        // cast needs Clone to return an ISdcComment; a null Notes stays null.
        return new SdcTestSuite
        {
            Tests = Tests.ToDictionary(entry => entry.Key, entry => entry.Value),
            Systems = Systems.ToDictionary(entry => entry.Key, entry => entry.Value),
            Notes = Notes != null ? (ISdcComment)Notes.Clone() : null,
            Requirements = Requirements.ToDictionary(entry => entry.Key, entry => entry.Value),
            Name = Name
        };
    }
}

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcTestSuite__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcTestSuite__Ref : ISdc__Ref
{
    public const string Knuckle = "TESTSUITE";
    
    public static readonly Type TypeReferredTo = typeof(SdcTestSuite);
    
    public static explicit operator SdcTestSuite__Ref (SdcBusinessEntity__Ref source) => new (source.AsString);
    public static implicit operator SdcBusinessEntity__Ref (SdcTestSuite__Ref source) => new (source.AsString);
    public static explicit operator SdcTestSuite__Ref (SdcBusinessEntityAbstract__Ref source) => new (source.AsString);
    public static implicit operator SdcBusinessEntityAbstract__Ref (SdcTestSuite__Ref source) => new (source.AsString);
    public static explicit operator SdcTestSuite__Ref (Sdc__Ref source) => new (source.AsString);
    public static implicit operator Sdc__Ref (SdcTestSuite__Ref source) => new (source.AsString);

    public SdcTestSuite__Ref(string value)
    {
        // A value with any colon keeps its own prefix: "123" becomes "TESTSUITE:123", while
        // "TESTPLAN:123" is left unchanged.
        AsString = value.Contains(":") ? value : "TESTSUITE:" + value;
    }
    public SdcTestSuite__Ref(Guid source)
    {
        AsString = "TESTSUITE:" + source;
    }
    public SdcTestSuite__Ref() : this(Guid.NewGuid())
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

    /// <summary>
    /// Compares only the text after the last colon, matching Equals and GetHashCode, so equal refs
    /// hash alike as dictionary keys.
    /// </summary>
    public static bool operator == (SdcTestSuite__Ref lhs, SdcTestSuite__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator != (SdcTestSuite__Ref lhs, SdcTestSuite__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcTestSuite__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
        if (obj is SdcTestSuite__Ref t) 
            return Equals(t);
        return false;
    }

    public override int GetHashCode()
    {
        return GuidString.GetHashCode();
    }

    public static SdcTestSuite__Ref Empty = new (Guid.Empty);
}
