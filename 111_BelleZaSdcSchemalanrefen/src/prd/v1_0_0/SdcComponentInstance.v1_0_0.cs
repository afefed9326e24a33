using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
    /// <summary>
    /// Entity[from lanrefen.prd:ComponentInstance-1.0.0]
    /// </summary>
    [JsonObject]
    public class SdcComponentInstance : ISdcComponentInstance, IRefable
    {
        /// <summary>
        /// A static string for the type name, which is used by the serializer.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.prd:ComponentInstance-1.0.0";
        /// <summary>
        /// A static string for the bare type name, which is used by the serializer.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "ComponentInstance";

        /// <summary>
        /// Implements IRefable interface for dynamic instantition
        /// </summary>
        [JsonIgnore]
        public Sdc__Ref Ref { get { return ComponentInstanceRef; } }
        /// <summary>
        /// componentInstanceRef [1..*] {0..1} [Inherent JSON ID]
        /// </summary>
        [JsonProperty("_id")]
        public SdcComponentInstance__Ref ComponentInstanceRef { get; set; } = SdcComponentInstance__Ref.Empty;
        /// <summary>
        /// name [1..*] {1..1} [REQUIRED]
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";
        /// <summary>
        /// component [1..*] {1..1} [REQUIRED]
        /// </summary>
        [JsonProperty("component", Required = Required.Always)]
        public SdcComponent__Ref Component { get; set; } = SdcComponent__Ref.Empty;
        /// <summary>
        /// attributes [0..*] [Dictionary]
        /// </summary>
        [JsonProperty("attributes")]
        public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();
        /// <summary>
        /// parameterAssignment [0..*] [Dictionary]
        /// </summary>
        [JsonProperty("parameterAssignment")]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObject> ParameterAssignment { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObject>();
        /// <summary>
        /// parameterFilters [0..*] [Dictionary]
        /// </summary>
        [JsonProperty("parameterFilters")]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObject> ParameterFilters { get; set; } = new Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObject>();
        /// <summary>
        /// ports [0..*] [Dictionary]
        /// </summary>
        [JsonProperty("ports")]
        public Dictionary<string, ISdcPort> Ports { get; set; } = new Dictionary<string, ISdcPort>();

        /// <summary>
        /// Default constructor.
        /// </summary>
        public SdcComponentInstance()
        {
        }
        /// <summary>
        /// Creates a copy of this ComponentInstance; the transform is cloned, dictionaries are copied with shared entries.
        /// </summary>
        public virtual object Clone()
        {
            // The clone keeps the same ComponentInstanceRef, so original and copy share one
            // identity and compare equal by Ref. The transform is cloned when present and stays
            // null when absent. The four dictionaries are new, but their value objects are shared
            // with this instance, and any custom key comparer is replaced by the default string
            // comparer.
            return new SdcComponentInstance 
            {
                ComponentInstanceRef = this.ComponentInstanceRef,
                Name = this.Name,
                Component = this.Component,
                Transform = this.Transform != null ? (BelleZa.SdcSchema.lanrefen.sg.v1_0_0.ISdcTransformBaseProperty)this.Transform.Clone() : null,
                Attributes = this.Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
                ParameterAssignment = this.ParameterAssignment.ToDictionary(entry => entry.Key, entry => entry.Value),
                ParameterFilters = this.ParameterFilters.ToDictionary(entry => entry.Key, entry => entry.Value),
                Ports = this.Ports.ToDictionary(entry => entry.Key, entry => entry.Value)
            };
        }
        /// <summary>
        /// transform [0..1] {0..1}
        /// </summary>
        [JsonProperty("transform", NullValueHandling = NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.sg.v1_0_0.ISdcTransformBaseProperty Transform { get; set; }
        /// <summary>
        /// Type tag
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }
}
