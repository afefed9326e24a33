/*
 * Declares JSON contracts for a scene graph and its snapshots. A scene names a root node and keeps
 * nodes and properties in keyed dictionaries. Each node lists its children and properties only
 * through __Ref references, so the graph is carried flat instead of nested. Node kinds add a
 * camera, geometry, a model asset, pin text or measure points. Property kinds add transforms,
 * materials, locations, links and selection flags. Snapshots extend business entities with a
 * camera, a global model state and drawn strokes, and a context variant adds one more string.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.art.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mg.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
  [JsonObject]
  public interface ISdcAnchorPoint : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Point and normal are both required vectors; Parent ties the anchor back to its node by
    /// reference, while created may be absent.
    /// </summary>
    [JsonProperty("point", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Point { get; set; }

    [JsonProperty("normal", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; }

    [JsonProperty("parent", Required = Required.Always)]
    SdcNode__Ref Parent { get; set; }

    [JsonProperty("created", NullValueHandling = NullValueHandling.Ignore)]
    ISdcDateTime? Created { get; set; }
  }

  [JsonObject]
  public interface ISdcBusinessEntityProperty : ISdcProperty, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// The business entity is attached by a prd reference, not embedded.
    /// </summary>
    [JsonProperty("attachment", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref Attachment { get; set; }
  }

  [JsonObject]
  public interface ISdcCamera : ISdcSerializable, ICloneable
  {
    [JsonProperty("position", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Position { get; set; }

    [JsonProperty("lookAt", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 LookAt { get; set; }

    [JsonProperty("up", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Up { get; set; }

    /// <summary>
    /// Fov, both clip planes and targetSize are required doubles with no range enforced here;
    /// perspective is a required flag beside them.
    /// </summary>
    [JsonProperty("fov", Required = Required.Always)]
    double Fov { get; set; }

    [JsonProperty("perspective", Required = Required.Always)]
    bool Perspective { get; set; }

    [JsonProperty("nearClipPlane", Required = Required.Always)]
    double NearClipPlane { get; set; }

    [JsonProperty("farClipPlane", Required = Required.Always)]
    double FarClipPlane { get; set; }

    [JsonProperty("targetSize", Required = Required.Always)]
    double TargetSize { get; set; }
  }

  [JsonObject]
  public interface ISdcCameraNode : ISdcNode, ISdcSerializable, ICloneable
  {
    [JsonProperty("camera", Required = Required.Always)]
    ISdcCamera Camera { get; set; }
  }

  [JsonObject]
  public interface ISdcGeometryNode : ISdcNode, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Geometry entries are keyed by name and typed by the mg interface; a missing "geometry" is
    /// allowed.
    /// </summary>
    [JsonProperty("geometry")]
    Dictionary<string, BelleZa.SdcSchema.lanrefen.mg.v1_0_0.ISdcGeometry> Geometry { get; set; }
  }

  [JsonObject]
  public interface ISdcGlobalModelState : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// With no Ignore setting, a null render mode is written as JSON null, as alphaMode is, while
    /// the other optional members in this file drop out when null.
    /// </summary>
    [JsonProperty("renderMode")]
    SdcEnum_RenderMode__SdcGlobalModelState? RenderMode { get; set; }

    [JsonProperty("transparency", Required = Required.Always)]
    bool Transparency { get; set; }

    [JsonProperty("doubleSidedRendering", Required = Required.Always)]
    bool DoubleSidedRendering { get; set; }
  }

  [JsonObject]
  public interface ISdcLinearMeasureNode : ISdcMeasureNode, ISdcNode, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// A get-only bool array; when it is null, "showComponents" is left out of output.
    /// </summary>
    [JsonProperty("showComponents", NullValueHandling = NullValueHandling.Ignore)]
    bool[]? ShowComponents { get; }

    [JsonProperty("showDistance", NullValueHandling = NullValueHandling.Ignore)]
    bool? ShowDistance { get; set; }
  }

  [JsonObject]
  public interface ISdcLinkToPartInstanceProperty : ISdcProperty, ISdcSerializable, ICloneable
  {
    [JsonProperty("partInstance", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponentInstance__Ref PartInstance { get; set; }
  }

  [JsonObject]
  public interface ISdcLocationProperty : ISdcProperty, ISdcSerializable, ICloneable
  {
    [JsonProperty("location", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Location { get; set; }
  }

  [JsonObject]
  public interface ISdcMatrixTransformProperty : ISdcTransformBaseProperty, ISdcProperty, ISdcSerializable, ICloneable
  {
    [JsonProperty("matrix", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcMatrix4 Matrix { get; set; }
  }

  [JsonObject]
  public interface ISdcMeasureNode : ISdcNode, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Anchor points are embedded objects here, not references, and each one carries its own parent
    /// node reference.
    /// </summary>
    [JsonProperty("points", NullValueHandling = NullValueHandling.Ignore)]
    List<ISdcAnchorPoint>? Points { get; }

    [JsonProperty("label", NullValueHandling = NullValueHandling.Ignore)]
    string? Label { get; set; }
  }

  [JsonObject]
  public interface ISdcModelNode : ISdcNode, ISdcSerializable, ICloneable
  {
    [JsonProperty("asset", Required = Required.Always)]
    string Asset { get; set; }
  }

  [JsonObject]
  public interface ISdcNode : ISdcSerializable, ICloneable
  {
    [JsonProperty("name", Required = Required.Always)]
    string Name { get; set; }

    /// <summary>
    /// Children and properties are references, so by type the same node or property can be listed
    /// under several nodes; both lists drop out of output when null.
    /// </summary>
    [JsonProperty("children", NullValueHandling = NullValueHandling.Ignore)]
    List<SdcNode__Ref>? Children { get; }

    [JsonProperty("properties", NullValueHandling = NullValueHandling.Ignore)]
    List<SdcProperty__Ref>? Properties { get; }
  }

  [JsonObject]
  public interface ISdcPBRMaterialProperty : ISdcProperty, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Base and emissive colors use the mt four-component vector, and metallic and roughness are
    /// required doubles with no range check here.
    /// </summary>
    [JsonProperty("baseColorFactor", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector4 BaseColorFactor { get; set; }

    [JsonProperty("metallicFactor", Required = Required.Always)]
    double MetallicFactor { get; set; }

    [JsonProperty("roughnessFactor", Required = Required.Always)]
    double RoughnessFactor { get; set; }

    [JsonProperty("emissiveFactor", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector4 EmissiveFactor { get; set; }

    /// <summary>
    /// AlphaMode has no Ignore setting, so null is written out; alphaCutoff beside it is dropped
    /// when null.
    /// </summary>
    [JsonProperty("alphaMode")]
    SdcEnum_AlphaMode__SdcPBRMaterialProperty? AlphaMode { get; set; }

    [JsonProperty("alphaCutoff", NullValueHandling = NullValueHandling.Ignore)]
    double? AlphaCutoff { get; set; }

    [JsonProperty("doubleSided", Required = Required.Always)]
    bool DoubleSided { get; set; }

    [JsonProperty("unlit", Required = Required.Always)]
    bool Unlit { get; set; }
  }

  [JsonObject]
  public interface ISdcPinNode : ISdcNode, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Text is a reference to a business entity, not an inline string.
    /// </summary>
    [JsonProperty("text", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref Text { get; set; }
  }

  [JsonObject]
  public interface ISdcProperty : ISdcSerializable, ICloneable
  {
    [JsonProperty("name", Required = Required.Always)]
    string Name { get; set; }
  }

  [JsonObject]
  public interface ISdcScene : ISdcSerializable, ICloneable
  {
    [JsonProperty("name", Required = Required.Always)]
    string Name { get; set; }

    /// <summary>
    /// Root is required and given only as a reference; the nodes and properties maps hold the
    /// objects but are not marked required themselves.
    /// </summary>
    [JsonProperty("root", Required = Required.Always)]
    SdcNode__Ref Root { get; set; }

    [JsonProperty("nodes")]
    Dictionary<string, BelleZa.SdcSchema.lanrefen.sg.v1_0_0.ISdcNode> Nodes { get; set; }

    [JsonProperty("properties")]
    Dictionary<string, BelleZa.SdcSchema.lanrefen.sg.v1_0_0.ISdcProperty> Properties { get; set; }
  }

  [JsonObject]
  public interface ISdcSelectedHighlightProperty : ISdcProperty, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Both flags are required, so the JSON must state each one even when it is false.
    /// </summary>
    [JsonProperty("selected", Required = Required.Always)]
    bool Selected { get; set; }

    [JsonProperty("highlighted", Required = Required.Always)]
    bool Highlighted { get; set; }
  }

  [JsonObject]
  public interface ISdcSimpleMaterialProperty : ISdcProperty, ISdcSerializable, ICloneable
  {
    [JsonProperty("baseColorFactor", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector4 BaseColorFactor { get; set; }
  }

  [JsonObject]
  public interface ISdcSnapshot : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Every snapshot member is required, so a snapshot can't be read without its thumbnail,
    /// creator, camera, model state, archive flag and strokes.
    /// </summary>
    [JsonProperty("thumbnail", Required = Required.Always)]
    BelleZa.SdcSchema.lanrefen.art.v1_0_0.ISdcThumbnailObject Thumbnail { get; set; }

    [JsonProperty("creator", Required = Required.Always)]
    string Creator { get; set; }

    [JsonProperty("camera", Required = Required.Always)]
    ISdcCamera Camera { get; set; }

    [JsonProperty("globalModelState", Required = Required.Always)]
    ISdcGlobalModelState GlobalModelState { get; set; }

    [JsonProperty("archived", Required = Required.Always)]
    bool Archived { get; set; }

    /// <summary>
    /// Strokes is one required string, not a list.
    /// </summary>
    [JsonProperty("strokes", Required = Required.Always)]
    string Strokes { get; set; }
  }

  [JsonObject]
  public interface ISdcSnapshotContext : ISdcSnapshot, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Adds one required string on top of all the snapshot members.
    /// </summary>
    [JsonProperty("context", Required = Required.Always)]
    string Context { get; set; }
  }

  [JsonObject]
  public interface ISdcTransformConstantScaleProperty : ISdcTransformBaseProperty, ISdcProperty, ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Scale is optional, and a null value drops it from output.
    /// </summary>
    [JsonProperty("scale", NullValueHandling = NullValueHandling.Ignore)]
    double? Scale { get; set; }
  }
}
