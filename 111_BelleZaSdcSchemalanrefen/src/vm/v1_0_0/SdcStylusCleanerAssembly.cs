/*
 * Holds one stylus cleaner assembly record as a Newtonsoft.Json object: a machine assembly
 * reference, named component instances, a name, a read-only flag, optional timestamps, controller
 * information and derivation data, plus maps of attributes, parameters and ports. The JsonProperty
 * settings make machineAssembly, name and readOnly mandatory, while the other keys may be absent
 * or, for the nullable objects, written as explicit null. Clone produces a separate instance for
 * callers that need their own copy.
 */
using System.ComponentModel;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    [JsonObject]
    public class SdcStylusCleanerAssembly : ISdcStylusCleanerAssembly
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.vm:StylusCleanerAssembly-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "StylusCleanerAssembly";

        /// <summary>
        /// Required.Always makes deserialization fail when machineAssembly is missing or null;
        /// until then the property holds the Empty reference.
        /// </summary>
        [JsonProperty("machineAssembly", Required = Required.Always)]
        public SdcMachineAssembly__Ref MachineAssembly { get; set; } =
            SdcMachineAssembly__Ref.Empty;

        /// <summary>
        /// Optional key; when absent the empty dictionary default is kept.
        /// </summary>
        [JsonProperty("instances", Required = Required.Default)]
        public Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComponentInstance> Instances { get; set; } =
            new Dictionary<string, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComponentInstance>();

        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";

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

        /// <summary>
        /// Newtonsoft.Json creates instances through this parameterless constructor and then
        /// assigns properties, so optional keys missing from the JSON keep the defaults above.
        /// </summary>
        public SdcStylusCleanerAssembly()
        {
        }

        /// <summary>
        /// Timestamps, ControllerInformation and DerivedFrom get their own Clone results, with null
        /// kept as null. Every dictionary becomes a new dictionary holding the same value objects,
        /// so changing an instance in the copy also changes it in the source. ToDictionary throws
        /// ArgumentNullException if a dictionary property was set to null.
        /// </summary>
        public virtual object Clone()
        {
            SdcStylusCleanerAssembly toReturn = new SdcStylusCleanerAssembly
            {
                MachineAssembly = this.MachineAssembly,
                CreationTimestamp = (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)(this.CreationTimestamp?.Clone() ?? null),
                LastModifiedTimestamp = (BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime)(this.LastModifiedTimestamp?.Clone() ?? null),
                ControllerInformation = (ISdcControllerInformation)(this.ControllerInformation?.Clone() ?? null),
                ReadOnly = this.ReadOnly,
                Instances = this.Instances.ToDictionary(entry => entry.Key, entry => entry.Value),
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
        /// No default, so the timestamp is null until assigned or read, and a null is written as an
        /// explicit null; the same holds for the next two properties.
        /// </summary>
        [JsonProperty("creationTimestamp", NullValueHandling = NullValueHandling.Include)]
        public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime CreationTimestamp { get; set; }

        [JsonProperty("lastModifiedTimestamp", NullValueHandling = NullValueHandling.Include)]
        public BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime LastModifiedTimestamp { get; set; }

        [JsonProperty("controllerInformation", NullValueHandling = NullValueHandling.Include)]
        public ISdcControllerInformation? ControllerInformation { get; set; }

        /// <summary>
        /// Must appear in JSON, because Required.Always rejects a missing key; in code it starts as
        /// false.
        /// </summary>
        [JsonProperty("readOnly", Required = Required.Always)]
        public bool ReadOnly { get; set; }

        [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Include)]
        public BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract DerivedFrom { get; set; }

        /// <summary>
        /// Gives instance-level access to the fixed type tag, kept out of the JSON itself.
        /// </summary>
        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    } // class
} // namespace
