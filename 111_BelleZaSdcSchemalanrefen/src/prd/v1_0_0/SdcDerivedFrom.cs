// This file contains a polymorphic class type definition for SDC type SdcDerivedFrom.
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
   /// Single derivation link that points at one component by reference and carries its own named
   /// attributes.
   /// </summary>
   [JsonObject]
  public class SdcDerivedFrom : ISdcDerivedFrom, ISdcDerivedFromAbstract, ISdcSerializable, ICloneable
  {
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.prd:DerivedFrom-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "DerivedFrom";

    /// <summary>
    /// Reference to the entity being derived from.
    /// </summary>
    [JsonProperty("derivedFrom")]
    [JsonRequired]
    public SdcComponent__Ref DerivedFrom { get; set; } = SdcComponent__Ref.Empty;

    [JsonProperty("attributes")]
    public Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();


    /// <summary>
    /// Instance view of the const tag, so code holding only the interface can read the type tag.
    /// </summary>
    [JsonIgnore]
    public string SdcJsonType { get { return SdcStaticJsonType; } }

    public SdcDerivedFrom()
    {
    }

    public virtual object Clone() {
      // DerivedFrom is a struct and is copied by value. The attributes dictionary is rebuilt, so
      // its keys are independent of the original, but the attribute objects stay shared.
      return new SdcDerivedFrom() {
        DerivedFrom = DerivedFrom,
        Attributes = Attributes.ToDictionary(entry => entry.Key, entry => entry.Value)
      };
    }
  }
}
