/*
 * Provides the typed reference struct for executables. It stores "EXECUTABLE:id" text and treats
 * two references as equal when the text after their last colon matches. Unlike the entity
 * references, its TypeReferredTo is the interface ISdcExecutable rather than a class.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0;

// Strongly typed reference struct for entity type 'lanrefen.wf:Executable-1.0.0'
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcExecutable__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcExecutable__Ref : ISdc__Ref
{
    public const string Knuckle = "EXECUTABLE";
    public static readonly Type TypeReferredTo = typeof(ISdcExecutable);
    
    public static explicit operator SdcExecutable__Ref(Sdc__Ref source) => new(source.AsString);

    public static implicit operator Sdc__Ref(SdcExecutable__Ref source) => new(source.AsString);

    public SdcExecutable__Ref(string value)
    {
        // A prefix is added only when no colon is present; "EXECUTABLE:x" and "OTHER:x" are both
        // kept verbatim.
        AsString = value.Contains(':') ? AsString = value : "EXECUTABLE:"+value;;
    }

    public SdcExecutable__Ref(Guid source)
    {
        AsString = "EXECUTABLE:"+source.ToString();
    }

    public SdcExecutable__Ref() : this(Guid.NewGuid())
    {
    }

    public string AsString { get; init; }
    
    [JsonIgnore]
    public Guid AsGuid => Guid.Parse(GuidString);
    
    /// <summary>
    /// "EXECUTABLE:1:2" yields "2", the last segment, which AsGuid, equality and GetHashCode all
    /// read.
    /// </summary>
    public string GuidString => AsString.Split(':').Last();
    
    public override string ToString() => AsString;
    
    public static SdcExecutable__Ref Empty = new SdcExecutable__Ref(Guid.Empty);

    public static bool operator ==(SdcExecutable__Ref lhs, SdcExecutable__Ref rhs) => lhs.GuidString == rhs.GuidString;
    
    public static bool operator !=(SdcExecutable__Ref lhs, SdcExecutable__Ref rhs) => lhs.GuidString != rhs.GuidString;
    
    public bool Equals(SdcExecutable__Ref other) => GuidString == other.GuidString;

    /// <summary>
    /// Any other boxed type, including Sdc__Ref, gives false even when it holds the same id.
    /// </summary>
    public override bool Equals(object? obj) => obj is SdcExecutable__Ref o && Equals(o);

    public override int GetHashCode() => GuidString.GetHashCode();
}
