/*
 * Defines a base plate object that Newtonsoft serializes as a required name, keyed attributes,
 * parameter declarations, parameter values and ports, and an optional derivation source. It also
 * defines a reference struct that stores BASEPLATE:<guid> text and compares only the segment after
 * the last colon. Clone produces a plate with new dictionaries whose entries are shared with the
 * source. Only DerivedFrom gets a copy of its own.
 */
namespace BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0;
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;

[JsonObject]
public class SdcBasePlate : ISdcBasePlate, System.ICloneable
{
/// <summary>
/// SdcJsonType returns this constant, so every instance reports the same versioned type tag
/// whatever its contents.
/// </summary>
public const string SdcStaticJsonType = "lanrefen.ws.am:BasePlate-1.0.0";
public const string SdcBareTypeName = "BasePlate";

    /// <summary>
    /// Required.Always makes deserialization fail when name is missing or null in the input.
    /// </summary>
    [JsonProperty("name", Required = Required.Always)]
    public string Name { get; set; } = "";

    /// <summary>
    /// Each dictionary starts empty, so a plate built in code serializes these keys as empty JSON
    /// objects.
    /// </summary>
    [JsonProperty("attributes")]
    public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();

    /// <summary>
    /// A null DerivedFrom is left out of the output instead of being written as null.
    /// </summary>
    [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
    public ISdcDerivedFromAbstract? DerivedFrom { get; set; }

    [JsonProperty("parameterDeclarations")]
    public Dictionary<string, ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new Dictionary<string, ISdcDataObjectAbstract>();

    [JsonProperty("parameterValues")]
    public Dictionary<string, ISdcDataObjectAbstract> ParameterValues { get; set; } = new Dictionary<string, ISdcDataObjectAbstract>();

    [JsonProperty("ports")]
    public Dictionary<string, ISdcPort> Ports { get; set; } = new Dictionary<string, ISdcPort>();

    public virtual object Clone()
    {
        // ToDictionary builds new dictionaries with the default key comparer, so adding or
        // removing keys on the clone leaves the source untouched. The value objects are still the
        // same instances in both. DerivedFrom alone is cloned, and it stays null when the source's
        // is null.
        var result = new SdcBasePlate
        {
            Name = Name,
            Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
            DerivedFrom = DerivedFrom is null ? null : (ISdcDerivedFromAbstract)DerivedFrom.Clone(),
            ParameterDeclarations = ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value),
            ParameterValues = ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value),
            Ports = Ports.ToDictionary(entry => entry.Key, entry => entry.Value),
        };
        return result;
    }

    /// <summary>
    /// JsonIgnore keeps the type tag out of the serialized properties.
    /// </summary>
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
}

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcBasePlate__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcBasePlate__Ref : ISdc__Ref
{
    public const string Knuckle = "BASEPLATE";

    /// <summary>
    /// Widening to the Part, Component, HasPorts or base reference is implicit and narrowing back
    /// needs an explicit cast; both pass AsString on unchanged, and neither checks for the
    /// BASEPLATE prefix.
    /// </summary>
    static public explicit operator SdcBasePlate__Ref(SdcPart__Ref source) => new SdcBasePlate__Ref(source.AsString);
    static public implicit operator SdcPart__Ref(SdcBasePlate__Ref source) => new SdcPart__Ref(source.AsString);
    static public explicit operator SdcBasePlate__Ref(SdcComponent__Ref source) => new SdcBasePlate__Ref(source.AsString);
    static public implicit operator SdcComponent__Ref(SdcBasePlate__Ref source) => new SdcComponent__Ref(source.AsString);
    static public explicit operator SdcBasePlate__Ref(SdcHasPorts__Ref source) => new SdcBasePlate__Ref(source.AsString);
    static public implicit operator SdcHasPorts__Ref(SdcBasePlate__Ref source) => new SdcHasPorts__Ref(source.AsString);

    static public explicit operator SdcBasePlate__Ref(Sdc__Ref source) => new SdcBasePlate__Ref(source.AsString);
    static public implicit operator Sdc__Ref(SdcBasePlate__Ref source) => new Sdc__Ref(source.AsString);

    public SdcBasePlate__Ref(string value) 
    {
        // Text with any colon is stored as given; otherwise BASEPLATE: is prepended, so abc
        // becomes BASEPLATE:abc.
        if (value.Contains(":"))
        {
            AsString = value;
            return;
        }
        AsString = $"{Knuckle}:{value}";
    }

    public SdcBasePlate__Ref(Guid source)
    {
        AsString = $"{Knuckle}:{source}";
    }

    public SdcBasePlate__Ref() : this(Guid.NewGuid())
    {
    }
    public string AsString { get; init; }
    [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
    /// <summary>
    /// Split keeps only the last segment, so BASEPLATE:abc gives abc, and so does ASSEMBLY:abc.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => AsString;
    public static bool operator ==(SdcBasePlate__Ref lhs, SdcBasePlate__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcBasePlate__Ref lhs, SdcBasePlate__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcBasePlate__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object? obj) => obj is SdcBasePlate__Ref t && Equals(t);
    public override int GetHashCode() => GuidString.GetHashCode();

    static public SdcBasePlate__Ref Empty = new SdcBasePlate__Ref(Guid.Empty);

    public static readonly Type TypeReferredTo = typeof(SdcBasePlate);
}
