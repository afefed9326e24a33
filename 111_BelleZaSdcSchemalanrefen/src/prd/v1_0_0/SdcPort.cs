/*
 * Defines a port as a named, serializable object with an optional derivation source, dictionaries
 * of attributes, parameter declarations and parameter values, and nested ports keyed by name, so
 * ports can form a tree. Clone copies the name and clones the derivation source when one is
 * present. It copies each dictionary into a new one whose values are shared with the original.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using System.Linq;


namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
    [JsonObject]
    public class SdcPort : ISdcPort
    {




        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";


        /// <summary>
        /// NullValueHandling.Ignore leaves a null value out of the JSON when writing, and a missing
        /// property stays null when reading.
        /// </summary>
        [JsonProperty("derivedFrom", NullValueHandling = NullValueHandling.Ignore)]
        public ISdcDerivedFromAbstract? DerivedFrom { get; set; }


        [JsonProperty("attributes")]
        public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } = new();


        [JsonProperty("parameterDeclarations")]
        public Dictionary<string, ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new();


        [JsonProperty("parameterValues")]
        public Dictionary<string, ISdcDataObjectAbstract> ParameterValues { get; set; } = new();


        /// <summary>
        /// Holds nested ports of the same type, so a port can contain ports to any depth.
        /// </summary>
        [JsonProperty("ports")]
        public Dictionary<string, ISdcPort> Ports { get; set; } = new();


        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.prd:Port-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Port";

        /// <summary>
        /// Clone does not recurse into the ports dictionary, so the child port objects are the same
        /// instances in both copies.
        /// </summary>
        public virtual object Clone() =>
            new SdcPort()
            {

                Name = Name,
                DerivedFrom = DerivedFrom != null ? (ISdcDerivedFromAbstract)DerivedFrom.Clone() : null,
                Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
                ParameterDeclarations = ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value),
                ParameterValues = ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value),
                Ports = Ports.ToDictionary(entry => entry.Key, entry => entry.Value),
            };

        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }

} // namespace
