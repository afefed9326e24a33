/*
 * Holds a union node for JSON: its own node reference under "_id", the volume node references it
 * combines, a required rotation and translation, an optional name and a map of named properties.
 * Ref exposes NodeRef as the general reference type. Clone gives the copy its own list,
 * dictionary, rotation and translation, but the volume references and property values are the same
 * elements as in the source.
 */
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

/// <summary>
/// Union node record. The Clone copies every member, including NodeRef, so a clone keeps the
/// source node reference.
/// </summary>
[JsonObject]
public class SdcUnionNode : ISdcUnionNode {
  [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.cg:UnionNode-1.0.0";
  [JsonIgnore] public const string SdcBareTypeName = "UnionNode";


  [JsonIgnore] public Sdc__Ref Ref => (Sdc__Ref) this.NodeRef;

  [JsonProperty("_id")]
  public SdcNode__Ref NodeRef { get; set; } = SdcNode__Ref.Empty;


  /// <summary>
  /// NullValueHandling.Ignore drops the key only when the list is null; the default empty list is
  /// written as [].
  /// </summary>
  [JsonProperty("volumes", NullValueHandling = NullValueHandling.Ignore)]
  public List<SdcVolumeNode__Ref> Volumes { get; set; } = new List<SdcVolumeNode__Ref>();

  [JsonProperty("rotation")]
  [JsonRequired]
  public ISdcQuaternion Rotation { get; set; } = new SdcQuaternion();






  [JsonProperty("translation")]
  [JsonRequired]
  public ISdcVector3 Translation { get; set; } = new SdcVector3();



  [JsonProperty("name", NullValueHandling = NullValueHandling.Ignore)]
  public string? Name { get; set; }

  [JsonProperty("properties")]
  public Dictionary<string, ISdcBusinessEntityAbstract> Properties { get; set; } = new Dictionary<string, ISdcBusinessEntityAbstract>();

  [JsonIgnore] public string SdcJsonType => SdcUnionNode.SdcStaticJsonType;

  public SdcUnionNode() {}

  /// <summary>
  /// ToList and ToDictionary throw ArgumentNullException if Volumes or Properties has been set to
  /// null.
  /// </summary>
  public virtual object Clone() {
    var sdcClone = new SdcUnionNode() {
      NodeRef = this.NodeRef, 
      Volumes = this.Volumes.ToList(), 
      Rotation = (ISdcQuaternion) this.Rotation.Clone(), 
      Translation = (ISdcVector3) this.Translation.Clone(), 
      Name = this.Name, 
      Properties = this.Properties.ToDictionary(entry => entry.Key, entry => entry.Value)}
    ;

    return sdcClone;
  }
}
