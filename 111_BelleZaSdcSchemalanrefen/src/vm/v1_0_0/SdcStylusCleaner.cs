/*
 * Holds one stylus cleaner record as a Newtonsoft.Json object: references to collision, kinematic
 * and scene graphs, a name, controller references, and string-keyed maps of attributes, parameter
 * declarations, parameter values and ports. The JsonProperty settings decide which keys the JSON
 * must contain and which may be absent or written as null. Clone builds a separate instance whose
 * list and dictionaries are new but hold the same element objects.
 */
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    /// <summary>
    /// JSON keys come from the JsonProperty names, not from the C# property names.
    /// </summary>
    [JsonObject]
    public class SdcStylusCleaner : ISdcStylusCleaner
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.vm:StylusCleaner-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "StylusCleaner";

        /// <summary>
        /// Required.Always makes deserialization fail when collisionGraph is missing or null; the
        /// same holds for the kinematic and scene graph keys below. The Empty default only lasts
        /// until the property is set or read.
        /// </summary>
        [JsonProperty("collisionGraph", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcCollisionGraph__Ref CollisionGraph { get; set; } =
            BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcCollisionGraph__Ref.Empty;

        [JsonProperty("kinematicGraph", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcKinematicGraph__Ref KinematicGraph { get; set; } =
            BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcKinematicGraph__Ref.Empty;

        [JsonProperty("sceneGraph", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcScene__Ref SceneGraph { get; set; } =
            BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcScene__Ref.Empty;

        /// <summary>
        /// A null list is written as an explicit null, and a null read from JSON replaces the empty
        /// default, so Clone then copies the null.
        /// </summary>
        [JsonProperty("compatibleControllerTypes", NullValueHandling = NullValueHandling.Include)]
        public List<SdcController__Ref> CompatibleControllerTypes { get; set; } =
            new List<SdcController__Ref>();

        /// <summary>
        /// Like the graph references, name must be present and non-null in JSON, while in code it
        /// starts as an empty string.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

        /// <summary>
        /// Required.Default lets the key be absent, in which case the empty dictionary default
        /// stays in place.
        /// </summary>
        [JsonProperty("attributes", Required = Required.Default)]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract> Attributes { get; set; } =
            new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract>();

        [JsonProperty("parameterDeclarations", Required = Required.Default)]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterDeclarations { get; set; } =
            new Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();

        [JsonProperty("parameterValues", Required = Required.Default)]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract> ParameterValues { get; set; } =
            new Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObjectAbstract>();

        [JsonProperty("ports", Required = Required.Default)]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort> Ports { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPort>();

        public SdcStylusCleaner()
        {
        }

        /// <summary>
        /// The references and Name are assigned directly, and DerivedFrom is cloned through its own
        /// Clone, with null staying null. Each dictionary is rebuilt with the same values, so it
        /// must be non-null, since ToDictionary throws ArgumentNullException on a null source; only
        /// the list uses ?. and tolerates null.
        /// </summary>
        public virtual object Clone()
        {
            SdcStylusCleaner toReturn = new SdcStylusCleaner
            {
                CollisionGraph = this.CollisionGraph,
                KinematicGraph = this.KinematicGraph,
                SceneGraph = this.SceneGraph,
                CompatibleControllerTypes = this.CompatibleControllerTypes?.ToList(),
                Name = this.Name,
                Attributes = this.Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
                DerivedFrom = (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract)(this.DerivedFrom?.Clone() ?? null),
                ParameterDeclarations = this.ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value),
                ParameterValues = this.ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value),
                Ports = this.Ports.ToDictionary(entry => entry.Key, entry => entry.Value),
            };
            return toReturn;
        }

        /// <summary>
        /// Has no default, so it is null until assigned or read, and a null is written out
        /// explicitly.
        /// </summary>
        [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Include)]
        public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract DerivedFrom { get; set; }

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    } // class
} // namespace
