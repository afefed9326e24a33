/*
 * Defines the box collision node, whose Dimensions are an SdcVector3, and its typed id class. The
 * copy constructor clones Dimensions, so resizing a copy leaves the source unchanged, and it
 * leaves the id to the initializer, so each copy gets a new random BOXNODE id.
 */
using cruiser.generated;
using cruiser.lanrefen.cg.v1_0_0;
using cruiser.lanrefen.mt.v1_0_0;

namespace cruiser.lanrefen.cg.v1_0_0 {
  using Newtonsoft.Json;
  using System;

  [JsonObject]
  public class SdcBoxNode : SdcVolumeNode, IRefable {
    [JsonIgnore]
    public virtual SdcRef Ref { get { return SdcBoxNodeRef; } }

    [JsonProperty("_id")]
    public SdcBoxNodeRef SdcBoxNodeRef { get; set; } = new SdcBoxNodeRef();
    [JsonProperty("dimensions")]
    public SdcVector3 Dimensions = new SdcVector3();
    

    public SdcBoxNode() { }
    public SdcBoxNode(SdcBoxNode source) : base(source) {
        this.Dimensions = (SdcVector3)source.Dimensions.Clone();
    }
    public override object Clone() => new SdcBoxNode(this);

    protected override string SdcJsonType => @"cruiser.lanrefen.cg:BoxNode-1.0.0";
  }

  public class SdcBoxNodeRef : SdcVolumeNodeRef {
    public SdcBoxNodeRef(SdcBoxNodeRef source) : base(source) { }
    public SdcBoxNodeRef(string source) : base(source) { }
    public SdcBoxNodeRef() : base("BOXNODE", Guid.NewGuid()) { }
    /// <summary>
    /// These constructors build a box id from an id of any of its base reference types.
    /// </summary>
    public SdcBoxNodeRef(SdcVolumeNodeRef source) : base(source) { }
    public SdcBoxNodeRef(SdcTransformNodeRef source) : base(source) { }
    public SdcBoxNodeRef(SdcNodeRef source) : base(source) { }
    public SdcBoxNodeRef(SdcRef source) : base(source) { }
    public SdcBoxNodeRef(Guid source) : base("BOXNODE", source) { }
    /// <summary>
    /// BOXNODE tag with Guid.Empty; new hides the inherited Empty with a typed one.
    /// </summary>
    public static new SdcBoxNodeRef Empty = new SdcBoxNodeRef(Guid.Empty);
  }
}
