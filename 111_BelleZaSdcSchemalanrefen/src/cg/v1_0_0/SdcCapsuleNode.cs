/*
 * Describes one capsule node as a JSON object. Radius, distance between centers, rotation and
 * translation must be present when it is read, name is left out when null, and properties is
 * optional. Clone clones rotation and translation through their own Clone, copies the two doubles
 * and reuses the node reference and name. Ref exposes NodeRef through the general reference type.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
  [JsonObject]
  public class SdcCapsuleNode:
    ISdcCapsuleNode,
    IRefable
  {
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.cg:CapsuleNode-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "CapsuleNode";
    [JsonIgnore] public Sdc__Ref Ref => NodeRef;
    [JsonProperty("_id")] public SdcNode__Ref NodeRef { get; set; } = SdcNode__Ref.Empty;
    [JsonProperty("rotation", Required = Required.Always)] public ISdcQuaternion Rotation { get; set; } = new SdcQuaternion();
    [JsonProperty("translation", Required = Required.Always)] public ISdcVector3 Translation { get; set; } = new SdcVector3();
    [JsonProperty("properties", Required = Required.Default)] public Dictionary<string, ISdcBusinessEntityAbstract> Properties { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();

    public SdcCapsuleNode()
    {
    }

    public virtual object Clone()
    {
      return new SdcCapsuleNode()
        {
          NodeRef = NodeRef, 
          Radius = Radius, 
          DistanceBetweenCenters = DistanceBetweenCenters, 
          Rotation = (ISdcQuaternion)Rotation.Clone(), 
          Translation = (ISdcVector3)Translation.Clone(), 
          Name = Name, 
          Properties = Properties.ToDictionary(entry => entry.Key, entry => entry.Value)
        };
    }

    /// <summary>
    /// No range check is made here, so any double read from JSON is accepted, including negative
    /// values and zero.
    /// </summary>
    [JsonProperty("radius", Required = Required.Always)] public double Radius { get; set; }
    [JsonProperty("distanceBetweenCenters", Required = Required.Always)] public double DistanceBetweenCenters { get; set; }
    [JsonProperty("name", NullValueHandling = NullValueHandling.Ignore)] public string? Name { get; set; }
    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
  }
}
