/*
 * Holds a tool component as a JSON-mapped record: its own reference id, lists of ends and
 * compatible controller references, references to collision, kinematic and scene graphs, a name,
 * keyed maps of attributes, parameter declarations, parameter values and ports, and an optional
 * derived-from link. Because serialization is opt-in, only members marked JsonProperty are written
 * or read, under the names given in their attributes. The Ref and SdcJsonType accessors are
 * computed and never serialized. Clone builds a new instance with fresh lists and dictionaries
 * that still share their element objects.
 */
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0 {
    [JsonObject(MemberSerialization.OptIn)]
    public class SdcToolComponent : ISdcToolComponent {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.vm:ToolComponent-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "ToolComponent";

        #region Requisite Internal Mechanism to Serialize Reference Capabilities for lanrefen.vm:ToolComponent-1.0.0
        /// <summary>
        /// Exposes the component's id as the general reference type through the implicit conversion
        /// on SdcToolComponent__Ref, which passes the same string along with its prefix.
        /// </summary>
        [JsonIgnore]
        public Sdc__Ref Ref => ToolComponentRef;
        /// <summary>
        /// Written as "_id" and starting as Empty, so a new component keeps that id until one is
        /// assigned.
        /// </summary>
        [JsonProperty(PropertyName = "_id")]
        public SdcToolComponent__Ref ToolComponentRef { get; set; } = SdcToolComponent__Ref.Empty;
        #endregion

        #region Collection Property "Ends" in Serialization lanrefen.vm:ToolComponent-1.0.0
        /// <summary>
        /// NullValueHandling.Ignore leaves a null list out on write, and on read a JSON null leaves
        /// the empty list in place.
        /// </summary>
        [JsonProperty(PropertyName = "ends", NullValueHandling = NullValueHandling.Ignore)]
        public List<ISdcToolComponentEnd> Ends { get; set; } = new List<ISdcToolComponentEnd>();
        #endregion
        #region Required Property "CollisionGraph" in Serialization lanrefen.vm:ToolComponent-1.0.0
        /// <summary>
        /// Required.Always makes Newtonsoft reject input where collisionGraph is missing or null;
        /// kinematicGraph, sceneGraph and name below follow the same rule.
        /// </summary>
        [JsonProperty(PropertyName = "collisionGraph", Required = Required.Always)]
        public lanrefen.cg.v1_0_0.SdcCollisionGraph__Ref CollisionGraph { get; set; } = lanrefen.cg.v1_0_0.SdcCollisionGraph__Ref.Empty;
        #endregion
        #region Required Property "KinematicGraph" in Serialization lanrefen.vm:ToolComponent-1.0.0
        [JsonProperty(PropertyName = "kinematicGraph", Required = Required.Always)]
        public lanrefen.kg.v1_0_0.SdcKinematicGraph__Ref KinematicGraph { get; set; } = lanrefen.kg.v1_0_0.SdcKinematicGraph__Ref.Empty;
        #endregion
        #region Required Property "SceneGraph" in Serialization lanrefen.vm:ToolComponent-1.0.0
        [JsonProperty(PropertyName = "sceneGraph", Required = Required.Always)]
        public lanrefen.sg.v1_0_0.SdcScene__Ref SceneGraph { get; set; } = lanrefen.sg.v1_0_0.SdcScene__Ref.Empty;
        #endregion
        #region Collection Property "CompatibleControllerTypes" in Serialization lanrefen.vm:ToolComponent-1.0.0
        [JsonProperty(PropertyName = "compatibleControllerTypes", NullValueHandling = NullValueHandling.Ignore)]
        public List<SdcController__Ref> CompatibleControllerTypes { get; set; } = new List<SdcController__Ref>();
        #endregion
        #region Required Property "Name" in Serialization lanrefen.vm:ToolComponent-1.0.0
        /// <summary>
        /// The empty default passes Required.Always on write because only null fails it, so an
        /// empty name is still accepted.
        /// </summary>
        [JsonProperty(PropertyName = "name", Required = Required.Always)]
        public string Name { get; set; } = "";
        #endregion
        #region Map Property "Attributes" in Serialization lanrefen.vm:ToolComponent-1.0.0
        /// <summary>
        /// The map properties set no null handling, so a null dictionary is written as JSON null
        /// and a JSON null is read back as null.
        /// </summary>
        [JsonProperty(PropertyName = "attributes")]
        public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();
        #endregion
        #region Map Property "ParameterDeclarations" in Serialization lanrefen.vm:ToolComponent-1.0.0
        [JsonProperty(PropertyName = "parameterDeclarations")]
        public Dictionary<string, ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new Dictionary<string, ISdcDataObjectAbstract>();
        #endregion
        #region Map Property "ParameterValues" in Serialization lanrefen.vm:ToolComponent-1.0.0
        [JsonProperty(PropertyName = "parameterValues")]
        public Dictionary<string, ISdcDataObjectAbstract> ParameterValues { get; set; } = new Dictionary<string, ISdcDataObjectAbstract>();
        #endregion
        #region Map Property "Ports" in Serialization lanrefen.vm:ToolComponent-1.0.0
        [JsonProperty(PropertyName = "ports")]
        public Dictionary<string, ISdcPort> Ports { get; set; } = new Dictionary<string, ISdcPort>();
        #endregion
        #region Clone support
        /// <summary>
        /// Lists and dictionaries are copied into new containers, so adding or removing entries on
        /// the clone leaves the original untouched, but the element objects are shared. DerivedFrom
        /// alone is copied through its own Clone and cast back to ISdcDerivedFromAbstract, and a
        /// null DerivedFrom stays null.
        /// </summary>
        public virtual object Clone() {
            return new SdcToolComponent() { 
                ToolComponentRef = ToolComponentRef,
                Ends = Ends.ToList(),                
                CollisionGraph = CollisionGraph,                
                KinematicGraph = KinematicGraph,                
                SceneGraph = SceneGraph,                
                CompatibleControllerTypes = CompatibleControllerTypes.ToList(),                
                Name = Name,                
                Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),                
                DerivedFrom = DerivedFrom is not null ? (lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract)DerivedFrom.Clone() : null,                
                ParameterDeclarations = ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value),                
                ParameterValues = ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value),                
                Ports = Ports.ToDictionary(entry => entry.Key, entry => entry.Value)                
            };
        }
        #endregion

        #region DerivedFromSdcTypeAbstract
        /// <summary>
        /// Optional; it starts as null and is omitted from output while null.
        /// </summary>
        [JsonProperty(PropertyName = "derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
        public lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract? DerivedFrom { get; set; } = null;
        #endregion
        #region SdcJsonType
        /// <summary>
        /// Reports the fixed type tag; because it is ignored and computed, it is not one of the
        /// object's own JSON properties.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
        #endregion
    }
}
