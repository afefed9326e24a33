// This file contains a polymorphic class type definition for SDC type SdcDerivedFromGroup.
#nullable enable
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0 
{
   /// <summary>
   /// Groups several derivation sources in a list. Because the list holds the abstract interface,
   /// each entry may be a single SdcDerivedFrom or another nested group.
   /// </summary>
   [JsonObject]
  public class SdcDerivedFromGroup : ISdcDerivedFromGroup, ISdcDerivedFromAbstract, ISdcSerializable, ICloneable
  {
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.prd:DerivedFromGroup-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "DerivedFromGroup";

    /// <summary>
    /// List of entities being derived from.
    /// </summary>
    [JsonProperty("derivedFrom", NullValueHandling=NullValueHandling.Ignore)]
    public List<ISdcDerivedFromAbstract> DerivedFrom { get; set; } = [];

    [JsonProperty("attributes")]
    public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();


    [JsonIgnore]
    public string SdcJsonType { get { return SdcStaticJsonType; } }

    public SdcDerivedFromGroup()
    {
    }

    /// <summary>
    /// ToList gives the copy its own list, but the entries in it are the same objects, so changing
    /// a nested entry shows through both groups. SdcConnector.Clone, in contrast, clones its
    /// DerivedFrom. Attributes are copied in the same shallow way.
    /// </summary>
    public virtual object Clone() {
      return new SdcDerivedFromGroup() {
        DerivedFrom = DerivedFrom.ToList(),
        Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value)
      };
    }
  }
}
