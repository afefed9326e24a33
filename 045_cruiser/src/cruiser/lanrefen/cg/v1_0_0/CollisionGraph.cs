/*
 * Models a collision graph as a name, a root node reference and a dictionary of nodes, serialized
 * with Newtonsoft.Json under fixed property names. RootNode finds the root by using the root
 * reference's string form as the dictionary key. DeepClone derives a new id for every node from a
 * component instance id, swaps those ids into the graph's JSON text and deserializes the result,
 * returning original, clone and id map together. SdcNode's SdcNodeRef picks the id of whichever
 * concrete node type it is, and SdcCollisionGraphRef resolves graph ids through a static
 * dereferencer that must be set first.
 */
using cruiser.generated;
using cruiser.lanrefen.mt.v1_0_0;
using System.Collections.Generic;
using System.ComponentModel;

namespace cruiser.lanrefen.cg.v1_0_0 {
  using Newtonsoft.Json;
  using System;
  using System.Linq;

  [JsonObject]
  public class SdcCollisionGraph : SdcBase, IRefable {
    [JsonProperty("_id")]
    public SdcCollisionGraphRef SdcCollisionGraphRef { get; set; } = new SdcCollisionGraphRef();
    [JsonProperty("name")]
    public string Name = "";

    [JsonProperty("root")]
    public SdcNodeRef Root = new SdcNodeRef();
    /// <summary>
    /// Keyed by a node reference's string form; RootNode looks nodes up by that form, so keys and
    /// ids must agree.
    /// </summary>
    [JsonProperty("nodes")]
    public Dictionary<string, SdcNode> Nodes = new Dictionary<string, SdcNode>();
    

    /// <summary>
    /// Stores the caller's dictionary itself rather than a copy, so the caller's later changes show
    /// up in this graph.
    /// </summary>
    public SdcCollisionGraph(string name, SdcNodeRef root, Dictionary<string, SdcNode> nodes) {
      this.Nodes = nodes;
      this.Name = name;
      this.Root = root;
    }
    [JsonIgnore]
    public SdcNode RootNode {
      get {
        // A missing root key raises InvalidDataException rather than the dictionary's
        // KeyNotFoundException.
        var root = this.Root.AsString;
        if (!this.Nodes.ContainsKey(root)) {
          throw new System.IO.InvalidDataException("Cannot find KinematicGraph root node");
        }
        return this.Nodes[root];
      }
    }

    public ClonedCollisionGraph DeepClone(cruiser.lanrefen.prd.v1_0_0.SdcComponentInstanceRef componentInstanceRef) {
      // Maps each original node id to its derived id; it is returned so ids held outside the graph
      // can be translated too.
      var map = new System.Collections.Generic.Dictionary<SdcNodeRef, SdcNodeRef>();
      var bytesC = componentInstanceRef.AsGuid.ToByteArray();
      foreach(var key in Nodes) {
        var bytesK = key.Value.SdcNodeRef.AsGuid.ToByteArray();
        byte[] newBytes = new byte[16];
        // Byte-by-byte XOR of the two 16-byte GUID arrays: instance byte 0x0F with node byte 0xF0
        // gives 0xFF. The same instance and node always give the same new id, and different
        // instances give one node different ids.
        for(var i=0; i<16; i++) { newBytes[i] = (byte)(bytesC[i] ^ bytesK[i]); }
        // Every derived id gets the NODE type tag, whatever the node's concrete type.
        map[key.Value.SdcNodeRef] = new SdcNodeRef("NODE", new System.Guid(newBytes));
      }
      var serialized = Internal.Schema.V1009.JsonConvert.SerializeObject(this);
      // Plain text replacement of every occurrence of each original id string, so dictionary keys,
      // _id values and node references inside the JSON all change together; the map must be
      // complete before this loop.
      foreach(var key in map) { serialized = serialized.Replace(key.Key.AsString, key.Value.AsString); }
      var clone = Internal.Schema.V1009.JsonConvert.DeserializeObject<SdcCollisionGraph>(serialized);
      return new ClonedCollisionGraph(this, clone, map);
    }
    public class ClonedCollisionGraph {
      public readonly SdcCollisionGraph Original, Clone;
      public readonly IReadOnlyDictionary<SdcNodeRef, SdcNodeRef> MapOriginalRefsToCloneRefs;
      public ClonedCollisionGraph(SdcCollisionGraph original, SdcCollisionGraph clone, IReadOnlyDictionary<SdcNodeRef, SdcNodeRef> mapOriginalRefsToCloneRefs) {
        this.Original = original;
        this.Clone = clone;
        this.MapOriginalRefsToCloneRefs = mapOriginalRefsToCloneRefs;
      }
    }
    [JsonIgnore]
    public virtual SdcRef Ref { get { return SdcCollisionGraphRef; } }

    public SdcCollisionGraph() {}

    /// <summary>
    /// New dictionary, but node objects and the Root reference are shared with the source; the id
    /// is left to its property initializer, so the copy gets a fresh one.
    /// </summary>
    public SdcCollisionGraph(SdcCollisionGraph source) : base(source) {
      this.Name = source.Name;
      this.Root = source.Root;
      this.Nodes = source.Nodes.ToDictionary(entry => entry.Key, entry => entry.Value);
    }
    public virtual object Clone() => new SdcCollisionGraph(this);

    protected override string SdcJsonType => @"cruiser.lanrefen.cg:CollisionGraph-1.0.0";

  }

  [JsonObject]
  public abstract class SdcNode : SdcBase {
    [JsonProperty("name")]
    public string Name;
    public abstract object Clone();
    /// <summary>
    /// Returns the id of the first concrete type that matches; a node of any other subtype gets
    /// SdcNodeRef.Empty, which DeepClone would then use as its map key.
    /// </summary>
    public cruiser.lanrefen.cg.v1_0_0.SdcNodeRef SdcNodeRef { get {
      return
       this is SdcBoxNode SdcBoxNode ? SdcBoxNode.SdcBoxNodeRef
      : this is SdcCapsuleNode SdcCapsuleNode ? SdcCapsuleNode.SdcCapsuleNodeRef
      : this is SdcConcaveMeshNode SdcConcaveMeshNode ? SdcConcaveMeshNode.SdcConcaveMeshNodeRef
      : this is SdcConeNode SdcConeNode ? SdcConeNode.SdcConeNodeRef
      : this is SdcConnectorNode SdcConnectorNode ? SdcConnectorNode.SdcConnectorNodeRef
      : this is SdcConvexMeshNode SdcConvexMeshNode ? SdcConvexMeshNode.SdcConvexMeshNodeRef
      : this is SdcCylinderNode SdcCylinderNode ? SdcCylinderNode.SdcCylinderNodeRef
      : this is SdcSphereNode SdcSphereNode ? SdcSphereNode.SdcSphereNodeRef
      : this is SdcUnionNode SdcUnionNode ? SdcUnionNode.SdcUnionNodeRef
      : (cruiser.lanrefen.cg.v1_0_0.SdcNodeRef)cruiser.lanrefen.cg.v1_0_0.SdcNodeRef.Empty; } }
    /// <summary>
    /// A missing Source key gives SdcPartRef.Empty; an entry that is not an SdcComponentReference
    /// gives null.
    /// </summary>
    [JsonIgnore] public cruiser.lanrefen.prd.v1_0_0.SdcComponentRef Source { get { return !this.Properties.ContainsKey("Source") ? cruiser.lanrefen.prd.v1_0_0.SdcPartRef.Empty : (this.Properties["Source"] as cruiser.lanrefen.prd.v1_0_0.SdcComponentReference)?.Reference; } }
    /// <summary>
    /// Not serialized, so it is Empty after every deserialization until code sets it.
    /// </summary>
    [JsonIgnore] public cruiser.lanrefen.prd.v1_0_0.SdcComponentInstanceRef SdcComponentInstanceRef = cruiser.lanrefen.prd.v1_0_0.SdcComponentInstanceRef.Empty;
    [JsonProperty("properties")]
    public Dictionary<string, cruiser.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract> Properties = new Dictionary<string, cruiser.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract>();
    
    public SdcNode() {}
    public SdcNode(SdcNode source) : base(source) {
      this.Name = source.Name;
      this.Properties = source.Properties.ToDictionary(entry => entry.Key, entry => entry.Value);
    }

    protected override string SdcJsonType => @"cruiser.lanrefen.cg:Node-1.0.0";
  }

  [TypeConverter(typeof(RefTypeConverter<SdcCollisionGraphRef>))]
  public class SdcCollisionGraphRef : SdcRef {

    /// <summary>
    /// Static and shared by every graph reference; only the setter is public, and it must be set
    /// before DerefAsync or IsValid is called.
    /// </summary>
    public static Func<SdcCollisionGraphRef, System.Threading.Tasks.Task<SdcCollisionGraph>> Dereferencer { private get; set; }

    public async System.Threading.Tasks.Task<SdcCollisionGraph> DerefAsync() {
      if (Dereferencer == null)
        throw new Internal.Schema.V1009.Exceptions.DereferencerNotConfiguredException<SdcCollisionGraphRef>();
      return await Dereferencer(this);
    }

    /// <summary>
    /// True when the dereferencer returns a graph, false when it returns null or throws; a missing
    /// dereferencer is rethrown so misconfiguration is not reported as an invalid id.
    /// </summary>
    public async System.Threading.Tasks.Task<bool> IsValid() {
      try {
        return await DerefAsync() != null;
      } catch (Internal.Schema.V1009.Exceptions.DereferencerNotConfiguredException<SdcCollisionGraphRef>) {
        throw;
      } catch (Exception) {
        return false;
      }
    }
    public SdcCollisionGraphRef(SdcCollisionGraphRef source) : base(source) { }
    public SdcCollisionGraphRef(string source) : base(source) { }
    public SdcCollisionGraphRef() : base("COLLISIONGRAPH", Guid.NewGuid()) { }
    public SdcCollisionGraphRef(SdcRef source) : base(source) { }
    public SdcCollisionGraphRef(Guid source) : base("COLLISIONGRAPH", source) { }
    public static new SdcCollisionGraphRef Empty = new SdcCollisionGraphRef(Guid.Empty);
  }
}
