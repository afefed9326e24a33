/*
 * Defines a value-type reference to a test record as one string: the TEST prefix, a colon and an
 * id. Explicit conversions from the wider reference types, and implicit ones back to them, rebuild
 * the struct from AsString. Because that string already has a colon, no new prefix is added.
 * Equality, the operators and the hash all compare only the final colon-separated segment, so they
 * agree with one another.
 */
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.tst.rep.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.tst.v1_0_0;

//-----------------------
// Test Schema Type
//-----------------------

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcTest__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcTest__Ref : ISdc__Ref
{
    public const string Knuckle = "TEST";
    
    public static readonly Type TypeReferredTo = typeof(SdcTest);
    
    public static explicit operator SdcTest__Ref (SdcBusinessEntity__Ref source) => new (source.AsString);
    public static implicit operator SdcBusinessEntity__Ref (SdcTest__Ref source) => new (source.AsString);
    public static explicit operator SdcTest__Ref (SdcBusinessEntityAbstract__Ref source) => new (source.AsString);
    public static implicit operator SdcBusinessEntityAbstract__Ref (SdcTest__Ref source) => new (source.AsString);
    public static explicit operator SdcTest__Ref (Sdc__Ref source) => new (source.AsString);
    public static implicit operator Sdc__Ref (SdcTest__Ref source) => new (source.AsString);

    public SdcTest__Ref(string value)
    {
        AsString = value.Contains(":") ? value : "TEST:" + value;
    }
    public SdcTest__Ref(Guid source)
    {
        AsString = "TEST:" + source;
    }
    /// <summary>
    /// The parameterless constructor makes a fresh Guid, but default(SdcTest__Ref) and array
    /// elements skip it, leaving AsString null so GuidString throws.
    /// </summary>
    public SdcTest__Ref() : this(Guid.NewGuid())
    {
        
    }
    
    public string AsString { get; init; }
    /// <summary>
    /// Throws FormatException when the last segment is not Guid text, for example for "TEST:abc".
    /// </summary>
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

    public static bool operator == (SdcTest__Ref lhs, SdcTest__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator != (SdcTest__Ref lhs, SdcTest__Ref rhs) => lhs.GuidString != rhs.GuidString;

    public bool Equals(SdcTest__Ref other)
    {
        return GuidString == other.GuidString;
    }

    public override bool Equals(object? obj)
    {
        if (obj is SdcTest__Ref t) 
            return Equals(t);
        return false;
    }

    public override int GetHashCode()
    {
        return GuidString.GetHashCode();
    }

    public static SdcTest__Ref Empty = new (Guid.Empty);
}
