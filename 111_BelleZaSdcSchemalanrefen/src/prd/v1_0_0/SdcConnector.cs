// This file contains a polymorphic class type definition for SDC type SdcConnector.
#nullable enable
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0 
{
   /// <summary>
   /// Connector entity that Newtonsoft.Json reads and writes as a JSON object. Its ports,
   /// attributes and parameters sit in dictionaries keyed by name, and it takes the component,
   /// has-ports and serializable roles through its interfaces.
   /// </summary>
   [JsonObject]
  public class SdcConnector : ISdcConnector, ISdcComponent, ISdcHasPorts, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Type tag that SdcJsonType returns; as a const it is the same for every instance.
    /// </summary>
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.prd:Connector-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "Connector";

    /// <summary>
    /// Holds port references by value. It starts as an empty dictionary, so JSON without
    /// "portReferences" leaves it empty rather than null.
    /// </summary>
    [JsonProperty("portReferences")]
    public Dictionary<string, SdcPort__Ref> PortReferences { get; set; } = new Dictionary<string, SdcPort__Ref>();

    /// <summary>
    /// JsonRequired makes deserialization throw when "name" is missing from the JSON, so the empty
    /// default only applies to objects built in code.
    /// </summary>
    [JsonProperty("name")]
    [JsonRequired]
    public string Name { get; set; } = "";

    [JsonProperty("attributes")]
    public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();

    [JsonProperty("parameterDeclarations")]
    public Dictionary<string, ISdcDataObjectAbstract> ParameterDeclarations { get; set; } = new Dictionary<string, ISdcDataObjectAbstract>();

    [JsonProperty("parameterValues")]
    public Dictionary<string, ISdcDataObjectAbstract> ParameterValues { get; set; } = new Dictionary<string, ISdcDataObjectAbstract>();

    [JsonProperty("ports")]
    public Dictionary<string, ISdcPort> Ports { get; set; } = new Dictionary<string, ISdcPort>();

    /// <summary>
    /// Optional. A null value is left out of the written JSON, and Clone copies a non-null value
    /// through the value's own Clone.
    /// </summary>
    [JsonProperty("derivedFrom", NullValueHandling=NullValueHandling.Ignore)]
    public ISdcDerivedFromAbstract? DerivedFrom { get; set; } = null;


    [JsonIgnore]
    public string SdcJsonType { get { return SdcStaticJsonType; } }

    public SdcConnector()
    {
    }

    /// <summary>
    /// Each dictionary is rebuilt with ToDictionary, so adding or removing keys on the copy leaves
    /// the original untouched. Values are copied as they are, so the interface-typed entries stay
    /// shared objects, while the port references are structs and are copied. Only DerivedFrom is
    /// cloned in depth.
    /// </summary>
    public virtual object Clone() {
      return new SdcConnector() {
        PortReferences = PortReferences.ToDictionary(entry => entry.Key, entry => entry.Value),
        Name = Name,
        Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value),
        DerivedFrom = DerivedFrom != null ? (ISdcDerivedFromAbstract)DerivedFrom.Clone() : null,
        ParameterDeclarations = ParameterDeclarations.ToDictionary(entry => entry.Key, entry => entry.Value),
        ParameterValues = ParameterValues.ToDictionary(entry => entry.Key, entry => entry.Value),
        Ports = Ports.ToDictionary(entry => entry.Key, entry => entry.Value)
      };
    }
  }
}
