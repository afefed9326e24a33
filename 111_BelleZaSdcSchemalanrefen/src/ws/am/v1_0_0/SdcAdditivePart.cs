/*
 * Defines a JSON-serialized additive part record: a name, with dictionaries of instances,
 * attributes, parameter declarations, parameter values and ports, plus an optional derived-from
 * link. Clone copies it with new dictionary containers that share their values, and clones only
 * the derived-from object.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.ws.am.v1_0_0
{
    [Newtonsoft.Json.JsonObject()]
    public class SdcAdditivePart : ISdcAdditivePart, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcAssembly, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComponent, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcHasPorts, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable
    {
        public const string SdcStaticJsonType = "lanrefen.ws.am:AdditivePart-1.0.0";
    
        [JsonIgnore()]
        public string SdcJsonType
        {
            get
            {
                return SdcStaticJsonType;
            }
        }

        public const string SdcBareTypeName = "AdditivePart";

        /// <summary>
        /// Required.Default lets this key be absent from the JSON, leaving the empty dictionary
        /// from the initializer; the other Default dictionaries below behave the same way.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("instances", Required = Newtonsoft.Json.Required.Default)]
        public System.Collections.Generic.Dictionary<string, ISdcComponentInstance> Instances { get; set; } = new System.Collections.Generic.Dictionary<string, ISdcComponentInstance>();

        [Newtonsoft.Json.JsonProperty("name", Required = Newtonsoft.Json.Required.Always)]
        public string Name { get; set; } = "";

        [Newtonsoft.Json.JsonProperty("attributes", Required = Newtonsoft.Json.Required.Default)]
        public System.Collections.Generic.Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } = new System.Collections.Generic.Dictionary<string, ISdcBusinessEntityAbstract>();

        /// <summary>
        /// The only member that may be null; NullValueHandling.Ignore leaves the key out of the
        /// JSON while it is null.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("derivedFrom", Required = Newtonsoft.Json.Required.Default, NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public ISdcDerivedFromAbstract DerivedFrom { get; set; } = null;

        [Newtonsoft.Json.JsonProperty("parameterDeclarations", Required = Newtonsoft.Json.Required.Default)]
        public System.Collections.Generic.Dictionary<string, ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new System.Collections.Generic.Dictionary<string, ISdcDataObjectAbstract>();

        [Newtonsoft.Json.JsonProperty("parameterValues", Required = Newtonsoft.Json.Required.Default)]
        public System.Collections.Generic.Dictionary<string, ISdcDataObjectAbstract> ParameterValues { get; set; } = new System.Collections.Generic.Dictionary<string, ISdcDataObjectAbstract>();

        [Newtonsoft.Json.JsonProperty("ports", Required = Newtonsoft.Json.Required.Default)]
        public System.Collections.Generic.Dictionary<string, ISdcPort> Ports { get; set; } = new System.Collections.Generic.Dictionary<string, ISdcPort>();

        //
        // Summary:
        //     Returns a copy of the current SDC.
        public virtual object Clone()
        {
            // Dictionaries are copied by entry into new containers with the default key comparer,
            // so adding or removing keys in the copy leaves the original unchanged, while the
            // value objects stay shared between both parts.
            return new SdcAdditivePart()
            {
                Instances = this.Instances.ToDictionary(entry => entry.Key, entry => entry.Value),
                Name = this.Name,
                Attributes = this.Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
                DerivedFrom = this.DerivedFrom is null ? null : (BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcDerivedFromAbstract)(this.DerivedFrom.Clone()),
                ParameterDeclarations = this.ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value),
                ParameterValues = this.ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value),
                Ports = this.Ports.ToDictionary(entry => entry.Key, entry => entry.Value),
            };
        }
    }
}
