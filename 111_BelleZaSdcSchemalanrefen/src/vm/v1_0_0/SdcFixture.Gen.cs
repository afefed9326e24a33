/*
 * Describes a fixture as a hardware part with ports, mapped by Newtonsoft.Json to a JSON object.
 * The object carries its id, hold and check types, a clamp distance, an automatic mode flag,
 * references to collision, kinematic and scene graphs, compatible controllers, a name, attributes,
 * an optional derivation, parameters and ports. Clone gives the copy its own clamp distance and
 * derivation objects through their own Clone, plus new lists and dictionaries. The id and the
 * graph references stay the same, and the values inside the dictionaries are the same objects in
 * both instances.
 */
namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System.Diagnostics.CodeAnalysis;
    using System.Linq;

    [Newtonsoft.Json.JsonObject]
    [SuppressMessage("ReSharper", "InheritdocConsiderUsage", Justification = "Generated code uses explicit inheritdoc")]
    [SuppressMessage("ReSharper", "RedundantNameQualifier", Justification = "Generated code requires explicit namespace qualification for disambiguation")]
    public class SdcFixture
        : BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcFixture
        , BelleZa.SdcSchema.lanrefen.vm.v1_0_0.ISdcAbstractHardware
        , BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPart
        , BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComponent
        , BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcHasPorts
        , BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
        , System.ICloneable
        , BelleZa.SdcSchema.lanrefen.generated.IRefable
    {
        /// <summary>Immutable identifier of the SDC object type</summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.vm:Fixture-1.0.0";
        /// <summary>Bare type name of the SDC object type</summary>
        [Newtonsoft.Json.JsonIgnore]
        public const string SdcBareTypeName = "Fixture";
    
        /// <summary>
        /// Returns the same constant for every instance and is excluded from the JSON body.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    
        /// <summary>
        /// HoldType, FixtureCheckType and AutomaticMode keep their type defaults here; every other
        /// property gets an initializer below.
        /// </summary>
        public SdcFixture()
        {
        }
    
        /// <inheritdoc cref="object.Clone" />
        public virtual object Clone()
            => new SdcFixture
            {
                  FixtureRef = FixtureRef
                , HoldType = HoldType
                , FixtureCheckType = FixtureCheckType
                , ClampDistance = (BelleZa.SdcSchema.lanrefen.st.v1_0_0.ISdcLength)ClampDistance.Clone()
                , AutomaticMode = AutomaticMode
                , CollisionGraph = CollisionGraph
                , KinematicGraph = KinematicGraph
                , SceneGraph = SceneGraph
                , CompatibleControllerTypes = CompatibleControllerTypes.ToList()
                , Name = Name
                , Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value)
                , DerivedFrom = DerivedFrom != null ? (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract)DerivedFrom.Clone() : null
                , ParameterDeclarations = ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value)
                , ParameterValues = ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value)
                , Ports = Ports.ToDictionary(entry => entry.Key, entry => entry.Value)
             };
    
        /// <summary>
        /// Exposes FixtureRef in the generic Sdc__Ref form used by code that works with any refable
        /// object.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref Ref => this.FixtureRef;

        /// <summary>
        /// Starts as the shared Empty ref, so fixtures built without an id compare equal by ref
        /// until one is assigned.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("_id")]
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFixture__Ref FixtureRef { get; set; } = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcFixture__Ref.Empty;

        [Newtonsoft.Json.JsonProperty("holdType")]
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcEnum_HoldType__SdcFixture HoldType { get; set; }

        [Newtonsoft.Json.JsonProperty("fixtureCheckType")]
        public BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcEnum_FixtureCheckType__SdcFixture FixtureCheckType { get; set; }

        /// <summary>
        /// Clone calls this object's own Clone and casts the result back to ISdcLength, so it must
        /// stay non-null and its Clone must return an ISdcLength.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("clampDistance", Required = Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.st.v1_0_0.ISdcLength ClampDistance { get; set; } = new BelleZa.SdcSchema.lanrefen.st.v1_0_0.SdcLength();

        /// <summary>
        /// Required.Always means the JSON must state automaticMode explicitly; a missing key fails
        /// deserialization rather than falling back to false.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("automaticMode", Required = Newtonsoft.Json.Required.Always)]
        public bool AutomaticMode { get; set; }

        /// <summary>
        /// The three graph references start as their Empty values and are copied, not cloned, so a
        /// fixture and its clone refer to the same graphs; each one must be present in the JSON.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("collisionGraph", Required = Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcCollisionGraph__Ref CollisionGraph { get; set; } = BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcCollisionGraph__Ref.Empty;

        [Newtonsoft.Json.JsonProperty("kinematicGraph", Required = Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcKinematicGraph__Ref KinematicGraph { get; set; } = BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcKinematicGraph__Ref.Empty;

        [Newtonsoft.Json.JsonProperty("sceneGraph", Required = Newtonsoft.Json.Required.Always)]
        public BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcScene__Ref SceneGraph { get; set; } = BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcScene__Ref.Empty;

        /// <summary>
        /// Each SdcController__Ref converts implicitly to SdcComponent__Ref or SdcHasPorts__Ref,
        /// and explicitly back, keeping the prefixed string. The list is omitted from the JSON when
        /// null, and Clone needs it non-null for ToList.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("compatibleControllerTypes", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.List<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcController__Ref> CompatibleControllerTypes { get; set; } = new System.Collections.Generic.List<BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcController__Ref>();

        [Newtonsoft.Json.JsonProperty("name", Required = Newtonsoft.Json.Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// Clone copies the keys into a new dictionary but keeps the same
        /// ISdcBusinessEntityAbstract objects, so changing an attribute object in place shows in
        /// both instances, while adding or removing keys does not.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("attributes")]
        public System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract> Attributes { get; set; } = new System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract>();

        /// <summary>
        /// Optional: null by default and left out of the JSON when null. Clone copies it through
        /// its own Clone only when it is set, otherwise the clone's value stays null.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("derivedFrom", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract? DerivedFrom { get; set; }

        /// <summary>
        /// Declarations and values are separate maps keyed by string; Clone copies each map but
        /// shares the data objects inside them.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("parameterDeclarations")]
        public System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();

        [Newtonsoft.Json.JsonProperty("parameterValues")]
        public System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterValues { get; set; } = new System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();

        /// <summary>
        /// As with the other dictionary values, port objects are shared between a fixture and its
        /// clone, while the dictionary itself is new.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("ports")]
        public System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort> Ports { get; set; } = new System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort>();
    }
}
