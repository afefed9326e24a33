/*
 * Defines a typed reference to a laser stripe end and a machine record. The reference stores its
 * identity as "prefix:GUID" text, converts to and from two more general reference types by passing
 * that text through, and compares by the GUID part alone. SdcMachine holds references to its
 * collision, kinematic and scene graphs together with keyed attribute, parameter and port maps.
 * Json.NET reads and writes these members under the names given in their attributes, and Clone
 * copies the machine.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System.ComponentModel;


namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcLaserStripeEnd__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcLaserStripeEnd__Ref : ISdc__Ref
{
    public static readonly Type TypeReferredTo = typeof(SdcLaserStripeEnd);
    public const string Knuckle = "LASERSTRIPEEND";
    /// <summary>
    /// This is a reference built from the all-zero GUID. Every SdcMachine reference property below
    /// starts from its own type's Empty in the same way.
    /// </summary>
    public static SdcLaserStripeEnd__Ref Empty = new SdcLaserStripeEnd__Ref(Guid.Empty);

    /// <summary>
    /// The explicit and implicit conversions hand AsString to the target constructor. A source
    /// string that already holds a ':' keeps its prefix, so an Sdc__Ref reading "OTHER:x" becomes
    /// "OTHER:x" here and not "LASERSTRIPEEND:x".
    /// </summary>
    public static explicit operator SdcLaserStripeEnd__Ref(SdcToolComponentEnd__Ref source) => new SdcLaserStripeEnd__Ref(source.AsString);
    public static implicit operator SdcToolComponentEnd__Ref(SdcLaserStripeEnd__Ref source) => new SdcToolComponentEnd__Ref(source.AsString);
    public static explicit operator SdcLaserStripeEnd__Ref(Sdc__Ref source) => new SdcLaserStripeEnd__Ref(source.AsString);
    public static implicit operator Sdc__Ref(SdcLaserStripeEnd__Ref source) => new Sdc__Ref(source.AsString);

    public SdcLaserStripeEnd__Ref(string value)
    {
        // Text with any ':' is taken as already prefixed. Text without one gains the prefix, so
        // "abc" becomes "LASERSTRIPEEND:abc". A null value throws at Contains.
        if (value.Contains(":"))
            this.AsString = value;
        else
            this.AsString = Knuckle + ":" + value;
    }

    public SdcLaserStripeEnd__Ref(Guid source)
    {
        this.AsString = Knuckle + ":" + source.ToString();
    }

    /// <summary>
    /// The new SdcLaserStripeEnd__Ref() call gets a fresh GUID. default(SdcLaserStripeEnd__Ref)
    /// skips this constructor and leaves AsString null, so reading GuidString then throws.
    /// </summary>
    public SdcLaserStripeEnd__Ref() : this(Guid.NewGuid())
    {
    }

    public string AsString { get; init; }

    [JsonIgnore]
    public Guid AsGuid
    {
        get
        {
            // Guid.Parse throws FormatException when the text after the last ':' is not a GUID,
            // for example on "LASERSTRIPEEND:abc".
            return Guid.Parse(GuidString);
        }
    }

    public string GuidString
    {
        get
        {
            // This takes the text after the last ':', or the whole string when it has no ':'.
            return AsString.Split(':').Last();
        }
    }
    public override string ToString()
    {
        return AsString;
    }


    /// <summary>
    /// Equality compares only the part after the last ':', so refs with different prefixes but the
    /// same GUID text are equal. GetHashCode hashes only that part too.
    /// </summary>
    public static bool operator ==(SdcLaserStripeEnd__Ref lhs, SdcLaserStripeEnd__Ref rhs) { return lhs.GuidString == rhs.GuidString; }
    public static bool operator !=(SdcLaserStripeEnd__Ref lhs, SdcLaserStripeEnd__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
    public bool Equals(SdcLaserStripeEnd__Ref other) { return this.GuidString == other.GuidString; }
    public override bool Equals(object obj)
    {
        // Boxed values of any other type compare unequal, even an Sdc__Ref holding the same GUID
        // text.
        if (obj is SdcLaserStripeEnd__Ref casted)
        {
            return Equals(casted);
        }
        else
        {
            return false;
        }
    }
    public override int GetHashCode()
    {
        return this.GuidString.GetHashCode();
    }
    }

/// <summary>
/// OptOut makes Json.NET write every public member that lacks JsonIgnore.
/// </summary>
[JsonObject(MemberSerialization.OptOut)]
// Machine
// lanrefen.vm.v1_0_0.SdcMachine
public class SdcMachine : BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcMachine, ISdcAbstractHardware, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPart, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComponent, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcHasPorts, ISdcSerializable, ICloneable, IRefable
{
	[JsonIgnore]
	public const string SdcStaticJsonType = "lanrefen.vm:Machine-1.0.0";
	[JsonIgnore]
	public const string SdcBareTypeName = "Machine";
	[JsonIgnore]
	public Sdc__Ref Ref => (Sdc__Ref)MachineRef;

	[JsonProperty("_id")]
	public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachine__Ref MachineRef { get; set; } = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcMachine__Ref.Empty;
	/// <summary>
	/// With Required.Always, Json.NET throws during deserialization when "collisionGraph" is absent
	/// or null. "kinematicGraph", "sceneGraph" and "name" carry the same rule.
	/// </summary>
	[JsonProperty("collisionGraph", Required = Required.Always)]
	public BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcCollisionGraph__Ref CollisionGraph  { get; set; } = BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcCollisionGraph__Ref.Empty;

	[JsonProperty("kinematicGraph", Required = Required.Always)]
	public BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcKinematicGraph__Ref KinematicGraph  { get; set; } = BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcKinematicGraph__Ref.Empty;

	[JsonProperty("sceneGraph", Required = Required.Always)]
	public BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcScene__Ref SceneGraph  { get; set; } = BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcScene__Ref.Empty;

	/// <summary>
	/// With NullValueHandling.Ignore, a null list is left out of the output, and a null in the
	/// input leaves the empty default in place.
	/// </summary>
	[JsonProperty("compatibleControllerTypes", NullValueHandling = NullValueHandling.Ignore)]
	public List<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcController__Ref> CompatibleControllerTypes { get; set; } = new List<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcController__Ref>();

	[JsonProperty("kindOfMachine")]
	public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcEnum_KindOfMachine__SdcMachine KindOfMachine { get; set; }

	[JsonProperty("name", Required = Required.Always)]
	public string Name { get; set; } = "";

	[JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
	public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract? DerivedFrom { get; set; }
	[JsonProperty("attributes")]
	public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract> Attributes { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract>();

	[JsonProperty("parameterDeclarations")]
	public Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();

	[JsonProperty("parameterValues")]
	public Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterValues { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();

	[JsonProperty("ports")]
	public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort> Ports { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort>();

	[JsonIgnore]
	public string SdcJsonType => SdcStaticJsonType;

	/// <summary>
	/// The copy gets new list and dictionary instances, but their elements and values are the same
	/// objects as in the original. DerivedFrom is copied through its own Clone when it is set. Any
	/// new property must be added here too, or clones will carry only its default value.
	/// </summary>
	public virtual object Clone()
	{
		return new SdcMachine
		{
			MachineRef = MachineRef,
			KindOfMachine = KindOfMachine,
			CollisionGraph = CollisionGraph,
			KinematicGraph = KinematicGraph,
			SceneGraph = SceneGraph,
			CompatibleControllerTypes = CompatibleControllerTypes.ToList(),
			Name = Name,
			Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
			DerivedFrom = DerivedFrom != null ? (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract)DerivedFrom.Clone() : default,
			ParameterDeclarations = ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value),
			ParameterValues = ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value),
			Ports = Ports.ToDictionary(entry => entry.Key, entry => entry.Value),
		};
	}
}
