/*
 * Models a support structure entity with a name, an attribute map, an optional derivedFrom model,
 * parameter declarations and values, and ports, together with its typed reference struct. The
 * reference stores "SUPPORTSTRUCTURE:id". It converts implicitly to SdcPart__Ref,
 * SdcComponent__Ref, SdcHasPorts__Ref and Sdc__Ref, and explicitly back from each of them. Every
 * conversion rebuilds the target from the AsString text. Equality reads only the text after the
 * last colon.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0;

// Entity type 'lanrefen.ws.am:SupportStructure-1.0.0'
[JsonObject]
public class SdcSupportStructure 
    : ISdcSupportStructure
{    
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.ws.am:SupportStructure-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "SupportStructure";

    // String instance variable 'name'
    [JsonRequired]
    [JsonProperty("name")]
    public string Name { get; set; } = "";

    // ISdc instance variable 'attributes'
    [JsonProperty("attributes")]
    public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } = new();

    // Model instance variable 'derivedFrom'
    [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Include)]
    public ISdcDerivedFromAbstract? DerivedFrom { get; set; }

    // Dictionary instance variable 'parameterDeclarations'
    [JsonProperty("parameterDeclarations")]
    public Dictionary<string, ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new();
    
    // Dictionary instance variable 'parameterValues'
    [JsonProperty("parameterValues")]
    public Dictionary<string, ISdcDataObjectAbstract> ParameterValues { get; set; } = new();

    // Dictionary instance variable 'ports'
    [JsonProperty("ports")]
    public Dictionary<string, ISdcPort> Ports { get; set; } = new();
        
    public SdcSupportStructure() {}

    /// <summary>
    /// Builds a copy with new dictionaries over the same value objects, so the copy's key sets can
    /// change independently while the entries themselves are shared. DerivedFrom is the only member
    /// cloned in depth, and a null one stays null.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcSupportStructure()
        {
            Name = Name,
            Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
            DerivedFrom = DerivedFrom != null ? (ISdcDerivedFromAbstract)DerivedFrom.Clone() : null,
            ParameterDeclarations = ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value),
            ParameterValues = ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value),
            Ports = Ports.ToDictionary(entry => entry.Key, entry => entry.Value)
        };
    }

    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;    
    
}

// Strongly typed reference struct for entity type 'lanrefen.ws.am:SupportStructure-1.0.0'
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSupportStructure__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcSupportStructure__Ref : ISdc__Ref
{
    public const string Knuckle = "SUPPORTSTRUCTURE";
    public static readonly Type TypeReferredTo = typeof(SdcSupportStructure);
    
    /// <summary>
    /// The string is taken as it is, with no check that it names a support structure, so a prefixed
    /// string from another reference type keeps its own prefix.
    /// </summary>
    public static explicit operator SdcSupportStructure__Ref(SdcPart__Ref source) => new(source.AsString);

    public static implicit operator SdcPart__Ref(SdcSupportStructure__Ref source) => new(source.AsString);

    public static explicit operator SdcSupportStructure__Ref(SdcComponent__Ref source) => new(source.AsString);

    public static implicit operator SdcComponent__Ref(SdcSupportStructure__Ref source) => new(source.AsString);

    public static explicit operator SdcSupportStructure__Ref(SdcHasPorts__Ref source) => new(source.AsString);

    public static implicit operator SdcHasPorts__Ref(SdcSupportStructure__Ref source) => new(source.AsString);

    public static explicit operator SdcSupportStructure__Ref(Sdc__Ref source) => new(source.AsString);

    public static implicit operator Sdc__Ref(SdcSupportStructure__Ref source) => new(source.AsString);

    public SdcSupportStructure__Ref(string value)
    {
        // For example, "1234" becomes "SUPPORTSTRUCTURE:1234", while "SUPPORTSTRUCTURE:1234" is
        // stored unchanged.
        AsString = value.Contains(':') ? AsString = value : "SUPPORTSTRUCTURE:"+value;;
    }

    public SdcSupportStructure__Ref(Guid source)
    {
        AsString = "SUPPORTSTRUCTURE:"+source.ToString();
    }

    /// <summary>
    /// Draws a new random Guid on each call.
    /// </summary>
    public SdcSupportStructure__Ref() : this(Guid.NewGuid())
    {
    }

    public string AsString { get; init; }
    
    [JsonIgnore]
    public Guid AsGuid => Guid.Parse(GuidString);
    
    public string GuidString => AsString.Split(':').Last();
    
    public override string ToString() => AsString;
    
    /// <summary>
    /// Built through the Guid constructor from Guid.Empty, so it carries the SUPPORTSTRUCTURE
    /// prefix.
    /// </summary>
    public static SdcSupportStructure__Ref Empty = new SdcSupportStructure__Ref(Guid.Empty);

    /// <summary>
    /// Compares only GuidString, so references with different prefixes but the same id are equal,
    /// and GetHashCode agrees with this.
    /// </summary>
    public static bool operator ==(SdcSupportStructure__Ref lhs, SdcSupportStructure__Ref rhs) => lhs.GuidString == rhs.GuidString;
    
    public static bool operator !=(SdcSupportStructure__Ref lhs, SdcSupportStructure__Ref rhs) => lhs.GuidString != rhs.GuidString;
    
    public bool Equals(SdcSupportStructure__Ref other) => GuidString == other.GuidString;

    public override bool Equals(object? obj) => obj is SdcSupportStructure__Ref o && Equals(o);

    public override int GetHashCode() => GuidString.GetHashCode();
}
