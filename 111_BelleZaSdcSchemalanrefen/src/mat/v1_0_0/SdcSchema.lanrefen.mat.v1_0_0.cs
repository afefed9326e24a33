/*
 * Declares the JSON contract for material records. ISdcMaterials maps string keys to ISdcMaterial
 * entries, and each material's Properties maps string keys to ISdcPropertyData entries, so a
 * document nests collection, material and property by key. Both entry types extend
 * ISdcBusinessEntityAbstract and add one required string, optional tags and string-keyed
 * data-point maps.
 */
namespace BelleZa.SdcSchema.lanrefen.mat.v1_0_0;

using System = global::System;

[Newtonsoft.Json.JsonObject]
public interface ISdcMaterial : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract
{
    /// <summary>
    /// JsonRequired means a missing "project" key or a null value throws on deserialization, and a
    /// null Project also throws on serialization.
    /// </summary>
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("project")]
    string Project { get; set; }
    
    /// <summary>
    /// With no setter, the deserializer can only add into a list the implementation already
    /// returns. A null list is left out of the output.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("tags", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    System.Collections.Generic.List<string> Tags { get; }
    
    /// <summary>
    /// Without NullValueHandling.Ignore, a null map is written as "classification": null unless the
    /// serializer settings say otherwise.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("classification")]
    System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint> Classification { get; set; }
    
    [Newtonsoft.Json.JsonProperty("properties")]
    System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.mat.v1_0_0.ISdcPropertyData> Properties { get; set; }
}

[Newtonsoft.Json.JsonObject]
public interface ISdcMaterials : BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
{
    [Newtonsoft.Json.JsonProperty("materials")]
    System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.mat.v1_0_0.ISdcMaterial> Materials { get; set; }
}

[Newtonsoft.Json.JsonObject]
public interface ISdcPropertyData : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract
{
    [Newtonsoft.Json.JsonRequired]
    [Newtonsoft.Json.JsonProperty("label")]
    string Label { get; set; }
    
    [Newtonsoft.Json.JsonProperty("source")]
    System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint> Source { get; set; }
    
    /// <summary>
    /// Value is optional. When it is null, the "value" key is omitted.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("value", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataObject Value { get; set; }
    
    [Newtonsoft.Json.JsonProperty("parameterSet")]
    System.Collections.Generic.Dictionary<string, BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint> ParameterSet { get; set; }
    
    [Newtonsoft.Json.JsonProperty("tags", NullValueHandling=Newtonsoft.Json.NullValueHandling.Ignore)]
    System.Collections.Generic.List<string> Tags { get; }
}
