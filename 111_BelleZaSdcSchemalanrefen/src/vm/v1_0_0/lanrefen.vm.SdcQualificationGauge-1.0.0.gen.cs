/*
 * Describes a qualification gauge: five required dimensions, a stem vector, references to its
 * collision, kinematic and scene graphs, compatible controller types, and keyed maps of
 * attributes, parameter declarations, parameter values and ports. It is serialized with
 * Newtonsoft.Json under "lanrefen.vm:QualificationGauge-1.0.0", with its own reference stored as
 * "_id". Clone copies every member into a new object, deep-copying the stem vector and the
 * derivation record while sharing the values held in its list and maps.
 */
namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
 using System;
 using System.Collections.Generic;
 using System.Linq;
 using Newtonsoft.Json;

  [JsonObject]
  public class SdcQualificationGauge : ISdcQualificationGauge
  {
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.vm:QualificationGauge-1.0.0";

    [JsonIgnore]
    public const string SdcBareTypeName = "QualificationGauge";


    /// <summary>
    /// Exposes the "_id" reference as the generic Sdc__Ref, so callers can handle it without
    /// knowing the gauge reference type.
    /// </summary>
    [JsonIgnore]
    public BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref Ref
    {
      get { return((BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref)(this.QualificationGaugeRef)); }
    }

    /// <summary>
    /// Not marked required, so JSON without "_id" leaves the Empty reference in place.
    /// </summary>
    [JsonProperty("_id")]
    public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcQualificationGauge__Ref QualificationGaugeRef { get; set; } = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcQualificationGauge__Ref.Empty;

    /// <summary>
    /// Declared as an interface but initialized with a concrete SdcVector3, so a new gauge always
    /// starts with a vector to clone.
    /// </summary>
    [JsonProperty("stemVector"), JsonRequired]
    public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 StemVector { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcVector3();

    [JsonProperty("collisionGraph"), JsonRequired]
    public BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcCollisionGraph__Ref CollisionGraph { get; set; } = BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcCollisionGraph__Ref.Empty;

    [JsonProperty("kinematicGraph"), JsonRequired]
    public BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcKinematicGraph__Ref KinematicGraph { get; set; } = BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcKinematicGraph__Ref.Empty;

    [JsonProperty("sceneGraph"), JsonRequired]
    public BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcScene__Ref SceneGraph { get; set; } = BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcScene__Ref.Empty;

    /// <summary>
    /// With NullValueHandling.Ignore a null list is left out of the JSON, and a null in the input
    /// is skipped, keeping the empty list from the initializer.
    /// </summary>
    [JsonProperty("compatibleControllerTypes", NullValueHandling = NullValueHandling.Ignore)]
    public System.Collections.Generic.List<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcController__Ref> CompatibleControllerTypes { get; set; } = new System.Collections.Generic.List<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcController__Ref>();

    [JsonProperty("name"), JsonRequired]
    public System.String Name { get; set; } = "";

    /// <summary>
    /// Keyed by name; none of these four maps is required, so any that are missing from the JSON
    /// stay as empty dictionaries.
    /// </summary>
    [JsonProperty("attributes")]
    public System.Collections.Generic.Dictionary<System.String, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract> Attributes { get; set; } = new System.Collections.Generic.Dictionary<System.String, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract>();
    [JsonProperty("parameterDeclarations")]
    public System.Collections.Generic.Dictionary<System.String, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new System.Collections.Generic.Dictionary<System.String, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();
    [JsonProperty("parameterValues")]
    public System.Collections.Generic.Dictionary<System.String, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterValues { get; set; } = new System.Collections.Generic.Dictionary<System.String, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();
    [JsonProperty("ports")]
    public System.Collections.Generic.Dictionary<System.String, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort> Ports { get; set; } = new System.Collections.Generic.Dictionary<System.String, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort>();

    public SdcQualificationGauge() { }

    /// <summary>
    /// Lists and dictionaries are rebuilt as new containers, so structural edits on the clone stay
    /// local, but their entries are the same objects as in the original. DerivedFrom is cloned only
    /// when it is set, and null is carried over otherwise.
    /// </summary>
    public virtual object Clone() { return(new SdcQualificationGauge() { QualificationGaugeRef = this.QualificationGaugeRef, Diameter = this.Diameter, StemLength = this.StemLength, ConeHeight = this.ConeHeight, ConeMajorDiameter = this.ConeMajorDiameter, ConeMinorDiameter = this.ConeMinorDiameter, StemVector = ((BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)this.StemVector.Clone()), CollisionGraph = this.CollisionGraph, KinematicGraph = this.KinematicGraph, SceneGraph = this.SceneGraph, CompatibleControllerTypes = this.CompatibleControllerTypes.ToList(), Name = this.Name, Attributes = this.Attributes.ToDictionary(entry => entry.Key, entry => entry.Value), DerivedFrom = ((this.DerivedFrom != null) ? (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract)this.DerivedFrom.Clone() : null), ParameterDeclarations = this.ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value), ParameterValues = this.ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value), Ports = this.Ports.ToDictionary(entry => entry.Key, entry => entry.Value) }); }

    /// <summary>
    /// Each dimension is required in JSON, although a gauge built in code starts with every
    /// dimension at 0.
    /// </summary>
    [JsonProperty("diameter"), JsonRequired]
    public System.Double Diameter { get; set; }
    [JsonProperty("stemLength"), JsonRequired]
    public System.Double StemLength { get; set; }
    [JsonProperty("coneHeight"), JsonRequired]
    public System.Double ConeHeight { get; set; }
    [JsonProperty("coneMajorDiameter"), JsonRequired]
    public System.Double ConeMajorDiameter { get; set; }
    [JsonProperty("coneMinorDiameter"), JsonRequired]
    public System.Double ConeMinorDiameter { get; set; }

    /// <summary>
    /// Optional: it is omitted from output when null and has no default, so it stays null unless
    /// set.
    /// </summary>
    [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
    public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract DerivedFrom { get; set; }
    [JsonIgnore]
    public string SdcJsonType { get { return (SdcStaticJsonType); } }
  }
} // End of namespace
