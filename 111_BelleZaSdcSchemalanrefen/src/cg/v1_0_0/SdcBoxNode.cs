/*
 * Describes one box-shaped node as a JSON object. Dimensions, rotation and translation must be
 * present when it is read, name is left out when null, and properties is an optional map. Clone
 * builds a new node: it clones the three geometric values through their own Clone and reuses the
 * node reference and name. Ref hands out NodeRef through the general reference type.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
  [JsonObject]
  public class SdcBoxNode:
    ISdcBoxNode,
    IRefable
  {
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.cg:BoxNode-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "BoxNode";
    [JsonIgnore] public Sdc__Ref Ref => NodeRef;
    /// <summary>
    /// Defaults to SdcNode__Ref.Empty rather than a fresh reference, so a node made in code keeps
    /// the empty id until one is assigned.
    /// </summary>
    [JsonProperty("_id")] public SdcNode__Ref NodeRef { get; set; } = SdcNode__Ref.Empty;
    [JsonProperty("dimensions", Required = Required.Always)] public ISdcVector3 Dimensions { get; set; } = new SdcVector3();
    [JsonProperty("rotation", Required = Required.Always)] public ISdcQuaternion Rotation { get; set; } = new SdcQuaternion();
    [JsonProperty("translation", Required = Required.Always)] public ISdcVector3 Translation { get; set; } = new SdcVector3();
    [JsonProperty("properties", Required = Required.Default)] public Dictionary<string, ISdcBusinessEntityAbstract> Properties { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();

    public SdcBoxNode()
    {
    }

    public virtual object Clone()
    {
      return new SdcBoxNode()
        {
          NodeRef = NodeRef, 
          Dimensions = (ISdcVector3)Dimensions.Clone(), 
          Rotation = (ISdcQuaternion)Rotation.Clone(), 
          Translation = (ISdcVector3)Translation.Clone(), 
          Name = Name, 
          Properties = Properties.ToDictionary(entry => entry.Key, entry => entry.Value)
        };
    }

    [JsonProperty("name", NullValueHandling = NullValueHandling.Ignore)] public string? Name { get; set; }
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
  }
}
