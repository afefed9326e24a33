/*
 * Holds a JSON record of five keyed collections and a required name, plus a value-type reference
 * that names such a record by a prefixed id string. Only members tagged with JsonProperty are
 * serialized. The reference keeps one string: a prefix, a colon, then an id. Conversions to and
 * from the wider reference types pass that string through unchanged, and equality and hashing use
 * only the text after the last colon.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.tst.rep.v1_0_0;

//-----------------------
// DiscreteData Schema Type
//-----------------------

[JsonObject(MemberSerialization.OptIn)]
public class SdcDiscreteData : ISdcDiscreteData
{
    /// <summary>
    /// The type tag is a compile-time constant, and SdcJsonType returns it, so every instance
    /// reports the same tag.
    /// </summary>
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.tst.rep:DiscreteData-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName   = "DiscreteData";
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
    
    /// <summary>
    /// Each dictionary starts empty, so JSON that omits its key leaves an empty collection rather
    /// than null.
    /// </summary>
    [JsonProperty(PropertyName="sets", Required=Required.Default)] public Dictionary<string, ISdcSetBase> Sets { get; set; } = new();
    [JsonProperty(PropertyName="layouts", Required=Required.Default)] public Dictionary<string, ISdcLayoutBase> Layouts { get; set; } = new();
    [JsonProperty(PropertyName="details", Required=Required.Default)] public Dictionary<string, ISdcDetails> Details { get; set; } = new();
    [JsonProperty(PropertyName="dataObjects", Required=Required.Default)] public Dictionary<string, ISdcDataObject> DataObjects { get; set; } = new();
    [JsonProperty(PropertyName="attributes", Required=Required.Default)] public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } = new();
    /// <summary>
    /// Required.Always makes deserialization fail when the name key is missing or null; the
    /// empty-string default only covers objects built in code.
    /// </summary>
    [JsonProperty(PropertyName="name", Required=Required.Always)] public string Name { get; set; } = "";
    

    /// <summary>
    /// Each dictionary is rebuilt, so adding or removing keys on the clone leaves the source alone,
    /// but the values are the same object references in both; a null dictionary makes ToDictionary
    /// throw.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcDiscreteData
        {
            Sets = Sets.ToDictionary(entry => entry.Key, entry => entry.Value),
            Layouts = Layouts.ToDictionary(entry => entry.Key, entry => entry.Value),
            Details = Details.ToDictionary(entry => entry.Key, entry => entry.Value),
            DataObjects = DataObjects.ToDictionary(entry => entry.Key, entry => entry.Value),
            Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
            Name = Name
        };
    }
}

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDiscreteData__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcDiscreteData__Ref : ISdc__Ref
{
    public const string Knuckle = "DISCRETEDATA";
    
    public static readonly Type TypeReferredTo = typeof(SdcDiscreteData);
    
    public static explicit operator SdcDiscreteData__Ref (SdcBusinessEntity__Ref source) => new (source.AsString);
    public static implicit operator SdcBusinessEntity__Ref (SdcDiscreteData__Ref source) => new (source.AsString);
    public static explicit operator SdcDiscreteData__Ref (SdcBusinessEntityAbstract__Ref source) => new (source.AsString);
    public static implicit operator SdcBusinessEntityAbstract__Ref (SdcDiscreteData__Ref source) => new (source.AsString);
    public static explicit operator SdcDiscreteData__Ref (Sdc__Ref source) => new (source.AsString);
    public static implicit operator Sdc__Ref (SdcDiscreteData__Ref source) => new (source.AsString);

    public SdcDiscreteData__Ref(string value)
    {
        // A value that already holds a colon is kept as is, prefix included: "abc" becomes
        // "DISCRETEDATA:abc", but "TEST:abc" stays "TEST:abc".
        AsString = value.Contains(":") ? value : "DISCRETEDATA:" + value;
    }
    public SdcDiscreteData__Ref(Guid source)
    {
        AsString = "DISCRETEDATA:" + source;
    }
    public SdcDiscreteData__Ref() : this(Guid.NewGuid())
    {
        
    }
    
    public string AsString { get; init; }
    [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

    public string GuidString
    {
        get
        {
            // Takes the last colon-separated segment: "A:B:C" gives "C", and a string with no
            // colon is returned whole.
            string[] parts = AsString.Split(':');
            return parts.Last();
        }
    }
    
    public override string ToString() => AsString;

    /// <summary>
    /// Prefixes are ignored, so "TEST:x" and "DISCRETEDATA:x" compare equal.
    /// </summary>
    public static bool operator == (SdcDiscreteData__Ref lhs, SdcDiscreteData__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator != (SdcDiscreteData__Ref lhs, SdcDiscreteData__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcDiscreteData__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
        if (obj is SdcDiscreteData__Ref t) 
            return Equals(t);
        return false;
    }

    public override int GetHashCode()
    {
        return GuidString.GetHashCode();
    }

    public static SdcDiscreteData__Ref Empty = new (Guid.Empty);
}
