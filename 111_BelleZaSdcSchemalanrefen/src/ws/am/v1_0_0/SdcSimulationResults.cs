/*
 * Holds one simulation output series as a type string, a buffer accessor, an attribute name, a
 * palette file reference, a data-point range and a name, all required in JSON. Clone gives the
 * copy its own buffer accessor and range by calling their Clone methods, while the strings and the
 * palette reference are assigned directly. The companion reference struct stores
 * SIMULATIONRESULTS:<guid> text and hands it on through conversions to and from the
 * business-entity and base references. It compares only the segment after the last colon.
 */
namespace BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0;
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;

/// <summary>
/// Container for one specific data series set produced from a simulation of a part, either as a whole or a finite element, during
/// additive manufacturing. Such data can be stress, temperature, deformation, and other visualized features such as layer time and layer boundary orientation.
/// </summary>
[JsonObject]
public class SdcSimulationResults : ISdcSimulationResults, System.ICloneable
{
public const string SdcStaticJsonType = "lanrefen.ws.am:SimulationResults-1.0.0";
public const string SdcBareTypeName = "SimulationResults";

    [JsonProperty("type", Required = Required.Always)]
    public string Type { get; set; } = "";

    /// <summary>
    /// Buffer and Range start as fresh default objects, and Clone depends on that: setting either
    /// to null makes Clone throw NullReferenceException.
    /// </summary>
    [JsonProperty("buffer", Required = Required.Always)]
    public ISdcBufferAccessor Buffer { get; set; } = new SdcBufferAccessor();

    /// <summary>
    /// Name of the simulation output attribute.
    /// </summary>
    [JsonProperty("attribute", Required = Required.Always)]
    public string Attribute { get; set; } = "";

    /// <summary>
    /// Color palette to use for displaying this attribute.
    /// </summary>
    [JsonProperty("palette", Required = Required.Always)]
    public SdcFile__Ref Palette { get; set; } = SdcFile__Ref.Empty;

    [JsonProperty("range", Required = Required.Always)]
    public ISdcDataPoint Range { get; set; } = new SdcDataPoint();

    [JsonProperty("name", Required = Required.Always)]
    public string Name { get; set; } = "";

    public virtual object Clone()
    {
        // The results of Buffer.Clone and Range.Clone are cast back to their interfaces, so an
        // implementation whose Clone returns some other type makes this throw
        // InvalidCastException.
        var result = new SdcSimulationResults
        {
            Type = Type,
            Buffer = (ISdcBufferAccessor)Buffer.Clone(),
            Attribute = Attribute,
            Palette = Palette,
            Range = (ISdcDataPoint)Range.Clone(),
            Name = Name,
        };
        return result;
    }

    /// <summary>
    /// JsonIgnore keeps the constant type tag out of the serialized properties.
    /// </summary>
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
}

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcSimulationResults__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcSimulationResults__Ref : ISdc__Ref
{
    public const string Knuckle = "SIMULATIONRESULTS";

    /// <summary>
    /// Both directions pass AsString to the target constructor, so a narrowing cast checks no
    /// prefix and keeps the source's prefix.
    /// </summary>
    static public explicit operator SdcSimulationResults__Ref(SdcBusinessEntity__Ref source) => new SdcSimulationResults__Ref(source.AsString);
    static public implicit operator SdcBusinessEntity__Ref(SdcSimulationResults__Ref source) => new SdcBusinessEntity__Ref(source.AsString);
    static public explicit operator SdcSimulationResults__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcSimulationResults__Ref(source.AsString);
    static public implicit operator SdcBusinessEntityAbstract__Ref(SdcSimulationResults__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);

    static public explicit operator SdcSimulationResults__Ref(Sdc__Ref source) => new SdcSimulationResults__Ref(source.AsString);
    static public implicit operator Sdc__Ref(SdcSimulationResults__Ref source) => new Sdc__Ref(source.AsString);

    public SdcSimulationResults__Ref(string value) 
    {
        // Text with any colon is kept verbatim; otherwise SIMULATIONRESULTS: is prepended, so
        // run-1 becomes SIMULATIONRESULTS:run-1.
        if (value.Contains(":"))
        {
            AsString = value;
            return;
        }
        AsString = $"{Knuckle}:{value}";
    }

    public SdcSimulationResults__Ref(Guid source)
    {
        AsString = $"{Knuckle}:{source}";
    }

    public SdcSimulationResults__Ref() : this(Guid.NewGuid())
    {
    }
    public string AsString { get; init; }
    /// <summary>
    /// AsGuid parses the last segment, so for SIMULATIONRESULTS:run-1 GuidString is run-1 and
    /// AsGuid throws FormatException.
    /// </summary>
    [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => AsString;
    /// <summary>
    /// Comparison and hashing use the same last segment, so the operators, Equals and GetHashCode
    /// agree with each other.
    /// </summary>
    public static bool operator ==(SdcSimulationResults__Ref lhs, SdcSimulationResults__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcSimulationResults__Ref lhs, SdcSimulationResults__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcSimulationResults__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object? obj) => obj is SdcSimulationResults__Ref t && Equals(t);
    public override int GetHashCode() => GuidString.GetHashCode();

    static public SdcSimulationResults__Ref Empty = new SdcSimulationResults__Ref(Guid.Empty);

    /// <summary>
    /// TypeReferredTo gives the class this reference points to without needing an instance.
    /// </summary>
    public static readonly Type TypeReferredTo = typeof(SdcSimulationResults);
}
