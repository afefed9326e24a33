/*
 * Describes a machine by four required strings that map one to one onto JSON properties. Its
 * reference struct holds MACHINE:<guid> text, widens implicitly to the business-entity and base
 * references and narrows by explicit cast, in each case handing its text to the target
 * constructor. Clone copies the four strings, which are immutable, so the copy shares no mutable
 * state with the source.
 */
namespace BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0;
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;

/// <summary>
/// "Machine" is an industrial equipment that the Additive Manufacturing application can simulate and
/// manage the process of producing a printed part from a 3d digital model design.
/// </summary>
[JsonObject]
public class SdcMachine : ISdcMachine, System.ICloneable
{
public const string SdcStaticJsonType = "lanrefen.ws.am:Machine-1.0.0";
public const string SdcBareTypeName = "Machine";

    /// <summary>
    /// All four properties are Required.Always, so deserialization fails when any one is missing or
    /// null; the empty-string defaults apply only to objects built in code.
    /// </summary>
    [JsonProperty("manufacturer", Required = Required.Always)]
    public string Manufacturer { get; set; } = "";

    [JsonProperty("model", Required = Required.Always)]
    public string Model { get; set; } = "";

    [JsonProperty("id", Required = Required.Always)]
    public string Id { get; set; } = "";

    [JsonProperty("name", Required = Required.Always)]
    public string Name { get; set; } = "";

    public virtual object Clone()
    {
        // Assigning the strings is a complete copy, since a string cannot be changed in place.
        var result = new SdcMachine
        {
            Manufacturer = Manufacturer,
            Model = Model,
            Id = Id,
            Name = Name,
        };
        return result;
    }

    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
}

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMachine__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcMachine__Ref : ISdc__Ref
{
    public const string Knuckle = "MACHINE";

    /// <summary>
    /// Narrowing casts keep the source text as it is, so a reference that reads BUSINESSENTITY:abc
    /// stays BUSINESSENTITY:abc after the cast, and its last segment is still abc.
    /// </summary>
    static public explicit operator SdcMachine__Ref(SdcBusinessEntity__Ref source) => new SdcMachine__Ref(source.AsString);
    static public implicit operator SdcBusinessEntity__Ref(SdcMachine__Ref source) => new SdcBusinessEntity__Ref(source.AsString);
    static public explicit operator SdcMachine__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcMachine__Ref(source.AsString);
    static public implicit operator SdcBusinessEntityAbstract__Ref(SdcMachine__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);

    static public explicit operator SdcMachine__Ref(Sdc__Ref source) => new SdcMachine__Ref(source.AsString);
    static public implicit operator Sdc__Ref(SdcMachine__Ref source) => new Sdc__Ref(source.AsString);

    public SdcMachine__Ref(string value) 
    {
        // A colon anywhere means the text counts as already prefixed, so it is not turned into
        // MACHINE:BUSINESSENTITY:abc.
        if (value.Contains(":"))
        {
            AsString = value;
            return;
        }
        AsString = $"{Knuckle}:{value}";
    }

    public SdcMachine__Ref(Guid source)
    {
        // The GUID is interpolated in its default hyphenated form, giving MACHINE: followed by 36
        // characters.
        AsString = $"{Knuckle}:{source}";
    }

    public SdcMachine__Ref() : this(Guid.NewGuid())
    {
    }
    public string AsString { get; init; }
    [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => AsString;
    /// <summary>
    /// Equality and hashing look only at GuidString, so two references with different prefixes but
    /// the same last segment compare equal.
    /// </summary>
    public static bool operator ==(SdcMachine__Ref lhs, SdcMachine__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcMachine__Ref lhs, SdcMachine__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcMachine__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object? obj) => obj is SdcMachine__Ref t && Equals(t);
    public override int GetHashCode() => GuidString.GetHashCode();

    static public SdcMachine__Ref Empty = new SdcMachine__Ref(Guid.Empty);

    public static readonly Type TypeReferredTo = typeof(SdcMachine);
}
