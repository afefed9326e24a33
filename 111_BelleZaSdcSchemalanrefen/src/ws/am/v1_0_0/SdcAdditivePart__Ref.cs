/*
 * Wraps a reference string of the form ADDITIVEPART:<guid> in a value type. Its conversions to and
 * from the Assembly, Component, HasPorts and base reference types hand that string on. The prefix
 * is added only when the given text has no colon. Equality, hashing and AsGuid all use only the
 * text after the last colon.
 */
namespace BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0;
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcAdditivePart__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcAdditivePart__Ref : ISdc__Ref
{
    public const string Knuckle = "ADDITIVEPART";

    /// <summary>
    /// Each conversion passes the full AsString to the target's string constructor, and the
    /// narrowing casts check no prefix, so a cast of ASSEMBLY:abc is stored here as ASSEMBLY:abc.
    /// </summary>
    static public explicit operator SdcAdditivePart__Ref(SdcAssembly__Ref source) => new SdcAdditivePart__Ref(source.AsString);
    static public implicit operator SdcAssembly__Ref(SdcAdditivePart__Ref source) => new SdcAssembly__Ref(source.AsString);
    static public explicit operator SdcAdditivePart__Ref(SdcComponent__Ref source) => new SdcAdditivePart__Ref(source.AsString);
    static public implicit operator SdcComponent__Ref(SdcAdditivePart__Ref source) => new SdcComponent__Ref(source.AsString);
    static public explicit operator SdcAdditivePart__Ref(SdcHasPorts__Ref source) => new SdcAdditivePart__Ref(source.AsString);
    static public implicit operator SdcHasPorts__Ref(SdcAdditivePart__Ref source) => new SdcHasPorts__Ref(source.AsString);

    static public explicit operator SdcAdditivePart__Ref(Sdc__Ref source) => new SdcAdditivePart__Ref(source.AsString);
    static public implicit operator Sdc__Ref(SdcAdditivePart__Ref source) => new Sdc__Ref(source.AsString);

    public SdcAdditivePart__Ref(string value) 
    {
        // Any colon means the text is treated as already prefixed and kept verbatim; a null value
        // throws NullReferenceException at this call.
        if (value.Contains(":"))
        {
            AsString = value;
            return;
        }
        AsString = $"{Knuckle}:{value}";
    }

    public SdcAdditivePart__Ref(Guid source)
    {
        AsString = $"{Knuckle}:{source}";
    }

    /// <summary>
    /// Each parameterless construction draws a fresh random GUID.
    /// </summary>
    public SdcAdditivePart__Ref() : this(Guid.NewGuid())
    {
    }
    public string AsString { get; init; }
    /// <summary>
    /// Guid.Parse throws FormatException when the last segment is not a GUID, as for a reference
    /// built from part-7, which becomes ADDITIVEPART:part-7.
    /// </summary>
    [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => AsString;
    /// <summary>
    /// Only the last segment is compared, so ADDITIVEPART:x equals ASSEMBLY:x, and GetHashCode
    /// hashes the same segment to stay consistent with Equals.
    /// </summary>
    public static bool operator ==(SdcAdditivePart__Ref lhs, SdcAdditivePart__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcAdditivePart__Ref lhs, SdcAdditivePart__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcAdditivePart__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object? obj) => obj is SdcAdditivePart__Ref t && Equals(t);
    public override int GetHashCode() => GuidString.GetHashCode();

    static public SdcAdditivePart__Ref Empty = new SdcAdditivePart__Ref(Guid.Empty);

    public static readonly Type TypeReferredTo = typeof(SdcAdditivePart);
}
