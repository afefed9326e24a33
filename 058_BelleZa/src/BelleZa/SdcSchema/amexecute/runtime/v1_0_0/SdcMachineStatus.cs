/*
 * Records which tool assembly is active on one machine assembly, and pairs that record with a
 * reference struct that is serialized as its "_id". The class is a plain data carrier:
 * Newtonsoft.Json maps each property to a fixed name, and Clone copies the fields one by one. The
 * reference struct holds text such as "MACHINESTATUS:<guid>", converts to and from the general
 * Sdc__Ref, and compares and hashes only on the text after the last colon.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using System.Linq;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.common.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.kinematiclibrary.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.kinematiccontrolproviderservice.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.jointcontrolservice.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.trajectoryplanner.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metrologyconstants.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metrologycomposition.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metrologyexecution.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.mincontroller.v1_0_0;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;
namespace BelleZa.SdcSchema.amexecute.runtime.v1_0_0 {
/// <summary>
///  The status of a running machine.
/// </summary>
[JsonObject]
public class SdcMachineStatus : ISdcMachineStatus
{

    /// <summary>
    /// Every instance reports this same tag through SdcJsonType.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "amexecute.runtime:MachineStatus-1.0.0";

    [JsonIgnore]
    public const string SdcBareTypeName = "MachineStatus";

    /// <summary>
    /// Hands out the typed id as a general Sdc__Ref through the implicit conversion below, which
    /// keeps the full text.
    /// </summary>
    [JsonIgnore]
    public Sdc__Ref Ref
    {
        get
        {
            return MachineStatusRef;
        }
    }

    /// <summary>
    /// Starts as Empty rather than a fresh id. All new records therefore compare equal by id until
    /// a caller assigns one.
    /// </summary>
    [JsonProperty("_id")]
    public SdcMachineStatus__Ref MachineStatusRef { get; set; } = SdcMachineStatus__Ref.Empty;

    /// <summary>
    /// The machine for which this communications message was
    /// received.
    /// </summary>
    [JsonProperty("machineAssembly")]
    [JsonRequired]
    public SdcMachineAssembly__Ref MachineAssembly { get; set; } = SdcMachineAssembly__Ref.Empty;

    /// <summary>
    /// The active tool assembly or 00000000-0000-0000-0000-000000000000
    /// if no tool assembly is mounted.
    /// </summary>
    [JsonProperty("activeToolAssembly")]
    [JsonRequired]
    public SdcToolAssembly__Ref ActiveToolAssembly { get; set; } = SdcToolAssembly__Ref.Empty;

    /// <summary>
    /// No-arg constructor.  Initialize to default values.
    /// </summary>
    public SdcMachineStatus()
    {
    }

    /// <summary>
    /// Clone this value.  Doesn't duplicate files.
    /// </summary>
    public virtual object Clone()
    {
        // Copies each field by plain assignment. The id is a readonly struct, so the clone's id
        // cannot change through the original.
        return new SdcMachineStatus
        {
            MachineStatusRef = MachineStatusRef,
            MachineAssembly = MachineAssembly,
            ActiveToolAssembly = ActiveToolAssembly
        };
    }

    [JsonIgnore]
    public string SdcJsonType { get { return SdcStaticJsonType; } }
}

/// <summary>
/// String and JSON conversion of this struct is handled by the shared reference converters named
/// here.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcMachineStatus__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcMachineStatus__Ref : ISdc__Ref
{
    /// <summary>
    /// The constructors repeat this prefix as a literal instead of reading the constant, so the two
    /// must be changed together.
    /// </summary>
    public const string Knuckle = "MACHINESTATUS";
    /// <summary>
    /// This conversion is explicit because the constructor keeps any text that has a colon, so a
    /// reference with another prefix keeps that prefix.
    /// </summary>
    public static explicit operator SdcMachineStatus__Ref(Sdc__Ref source)
    {
        return new SdcMachineStatus__Ref(source.AsString);
    }
    public static implicit operator Sdc__Ref(SdcMachineStatus__Ref source)
    {
        return new Sdc__Ref(source.AsString);
    }
    /// <summary>
    /// Text that contains any colon is stored whole; otherwise the prefix is added. For example,
    /// "abc" becomes "MACHINESTATUS:abc", while "TOOL:abc" stays as given. A null value throws on
    /// Contains.
    /// </summary>
    public SdcMachineStatus__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
        }
        else
        {
            AsString = "MACHINESTATUS" + ":" + value;
        }
    }
    public SdcMachineStatus__Ref(System.Guid source)
    {
        AsString = "MACHINESTATUS" + ":" + source.ToString();
    }
    /// <summary>
    /// `new SdcMachineStatus__Ref()` gets a fresh random GUID, but `default(SdcMachineStatus__Ref)`
    /// skips this constructor and leaves AsString null.
    /// </summary>
    public SdcMachineStatus__Ref() : this(System.Guid.NewGuid()) { }
    public string AsString { get; init; }
    /// <summary>
    /// Parses only the last segment, so this throws FormatException when that segment is not a
    /// GUID, as with "MACHINESTATUS:abc".
    /// </summary>
    [JsonIgnore]
    public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
    /// <summary>
    /// Splits on every colon and keeps the last piece: "A:B:c" gives "c".
    /// </summary>
    public string GuidString { get { return AsString.Split(':').Last(); } }
    public override string ToString()
    {
        return AsString;
    }
    /// <summary>
    /// The prefix is ignored, so "MACHINESTATUS:x" and "TOOL:x" are equal.
    /// </summary>
    public static bool operator ==(SdcMachineStatus__Ref lhs, SdcMachineStatus__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
    public static bool operator !=(SdcMachineStatus__Ref lhs, SdcMachineStatus__Ref rhs) { return !(lhs == rhs); }
    public bool Equals(SdcMachineStatus__Ref other) { return GuidString == other.GuidString; }
    public override bool Equals(object? obj)
    {
        if (obj is SdcMachineStatus__Ref)
        {
            SdcMachineStatus__Ref am = (SdcMachineStatus__Ref)obj;
            return Equals(am);
        }
        else { return false; }
    }
    /// <summary>
    /// Hashes the text after the last colon only, like equality.
    /// </summary>
    public override int GetHashCode() { return GuidString.GetHashCode(); }
    /// <summary>
    /// Default for unset ids, including the initial MachineStatusRef of every new record.
    /// </summary>
    public static SdcMachineStatus__Ref Empty = new(System.Guid.Empty);
    public static readonly Type TypeReferredTo = typeof(SdcMachineStatus);
}
}
