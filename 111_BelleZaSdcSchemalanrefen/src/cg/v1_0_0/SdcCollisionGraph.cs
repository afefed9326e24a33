/*
 * Holds a named collision graph made of its own reference, a root node reference and a map of
 * nodes; name and root are required in JSON. Clone gives a new graph with a new node dictionary.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
  [JsonObject]
  public class SdcCollisionGraph:
    ISdcCollisionGraph,
    IRefable
  {
    [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.cg:CollisionGraph-1.0.0";
    [JsonIgnore] public const string SdcBareTypeName = "CollisionGraph";
    [JsonIgnore] public Sdc__Ref Ref => CollisionGraphRef;
    [JsonProperty("_id")] public SdcCollisionGraph__Ref CollisionGraphRef { get; set; } = SdcCollisionGraph__Ref.Empty;
    [JsonProperty("name", Required = Required.Always)] public string Name { get; set; } = "";
    [JsonProperty("root", Required = Required.Always)] public SdcNode__Ref Root { get; set; } = SdcNode__Ref.Empty;
    [JsonProperty("nodes", Required = Required.Default)] public Dictionary<string, ISdcNode> Nodes { get; set; } = new Dictionary<string, ISdcNode>();

    public SdcCollisionGraph()
    {
    }

    public virtual object Clone()
    {
      return new SdcCollisionGraph()
        {
          CollisionGraphRef = CollisionGraphRef, 
          Name = Name, 
          Root = Root, 
          Nodes = Nodes.ToDictionary(entry => entry.Key, entry => entry.Value)
        };
    }

    [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
  }
}
