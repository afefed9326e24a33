/*
 * Defines an entity type with no instance state, plus strongly typed reference structs for it and
 * for SdcDefinition. Each reference keeps one string of the form "PREFIX:id", built from a raw id
 * or a Guid. It compares, hashes and parses only the part after the last colon. Conversions to and
 * from Sdc__Ref pass that string along, so a reference can move between the generic and typed
 * forms.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0;

// Entity type 'lanrefen.wf:DefinitionProcess-1.0.0'
[JsonObject]
public class SdcDefinitionProcess 
    : ISdcDefinitionProcess
{    
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.wf:DefinitionProcess-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "DefinitionProcess";
        
    public SdcDefinitionProcess() {}

    /// <summary>
    /// Copies nothing because the class has no instance state; a new instance is enough.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcDefinitionProcess()
        {};
    }

    [JsonIgnore]
    public string SdcJsonType => SdcStaticJsonType;    
    
}

// Strongly typed reference struct for entity type 'lanrefen.wf:DefinitionProcess-1.0.0'
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDefinitionProcess__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcDefinitionProcess__Ref : ISdc__Ref
{
    /// <summary>
    /// Same text the constructors put in front of a bare id.
    /// </summary>
    public const string Knuckle = "DEFINITIONPROCESS";
    public static readonly Type TypeReferredTo = typeof(SdcDefinitionProcess);
    
    /// <summary>
    /// The prefix is not checked: a string that already holds a colon is kept as it is, so the
    /// result may carry another type's prefix.
    /// </summary>
    public static explicit operator SdcDefinitionProcess__Ref(Sdc__Ref source) => new(source.AsString);

    public static implicit operator Sdc__Ref(SdcDefinitionProcess__Ref source) => new(source.AsString);

    public SdcDefinitionProcess__Ref(string value)
    {
        // A value containing any colon is stored unchanged; otherwise the prefix is added, so
        // "abc" becomes "DEFINITIONPROCESS:abc". A null value throws from Contains.
        AsString = value.Contains(':') ? AsString = value : "DEFINITIONPROCESS:"+value;;
    }

    public SdcDefinitionProcess__Ref(Guid source)
    {
        AsString = "DEFINITIONPROCESS:"+source.ToString();
    }

    /// <summary>
    /// Each parameterless construction draws a new random Guid.
    /// </summary>
    public SdcDefinitionProcess__Ref() : this(Guid.NewGuid())
    {
    }

    public string AsString { get; init; }
    
    [JsonIgnore]
    public Guid AsGuid => Guid.Parse(GuidString);
    
    /// <summary>
    /// Takes the last segment after splitting on colons, so "A:B:g" yields "g".
    /// </summary>
    public string GuidString => AsString.Split(':').Last();
    
    public override string ToString() => AsString;
    
    public static SdcDefinitionProcess__Ref Empty = new SdcDefinitionProcess__Ref(Guid.Empty);

    /// <summary>
    /// Equality ignores the prefix, so "X:g" and "DEFINITIONPROCESS:g" compare equal.
    /// </summary>
    public static bool operator ==(SdcDefinitionProcess__Ref lhs, SdcDefinitionProcess__Ref rhs) => lhs.GuidString == rhs.GuidString;
    
    public static bool operator !=(SdcDefinitionProcess__Ref lhs, SdcDefinitionProcess__Ref rhs) => lhs.GuidString != rhs.GuidString;
    
    public bool Equals(SdcDefinitionProcess__Ref other) => GuidString == other.GuidString;

    public override bool Equals(object? obj) => obj is SdcDefinitionProcess__Ref o && Equals(o);

    public override int GetHashCode() => GuidString.GetHashCode();
}

// Strongly typed reference struct for entity type 'lanrefen.wf:Definition-1.0.0'
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcDefinition__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcDefinition__Ref : ISdc__Ref
{
    public const string Knuckle = "DEFINITION";
    public static readonly Type TypeReferredTo = typeof(SdcDefinition);
    
    public static explicit operator SdcDefinition__Ref(Sdc__Ref source) => new(source.AsString);

    public static implicit operator Sdc__Ref(SdcDefinition__Ref source) => new(source.AsString);

    public SdcDefinition__Ref(string value)
    {
        AsString = value.Contains(':') ? AsString = value : "DEFINITION:"+value;;
    }

    public SdcDefinition__Ref(Guid source)
    {
        AsString = "DEFINITION:"+source.ToString();
    }

    public SdcDefinition__Ref() : this(Guid.NewGuid())
    {
    }

    public string AsString { get; init; }
    
    [JsonIgnore]
    public Guid AsGuid => Guid.Parse(GuidString);
    
    public string GuidString => AsString.Split(':').Last();
    
    public override string ToString() => AsString;
    
    public static SdcDefinition__Ref Empty = new SdcDefinition__Ref(Guid.Empty);

    public static bool operator ==(SdcDefinition__Ref lhs, SdcDefinition__Ref rhs) => lhs.GuidString == rhs.GuidString;
    
    public static bool operator !=(SdcDefinition__Ref lhs, SdcDefinition__Ref rhs) => lhs.GuidString != rhs.GuidString;
    
    public bool Equals(SdcDefinition__Ref other) => GuidString == other.GuidString;

    public override bool Equals(object? obj) => obj is SdcDefinition__Ref o && Equals(o);

    public override int GetHashCode() => GuidString.GetHashCode();
}
