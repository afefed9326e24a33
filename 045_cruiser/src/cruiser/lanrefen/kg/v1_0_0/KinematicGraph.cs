/*
 * Defines kinematic graph data as Newtonsoft.Json objects: linear and rotational joint nodes with
 * design, current and optional park values, a mount node with DH parameters, a business entity
 * pointing at a node, and three positioner variants on a named abstract base. Every type has a
 * reference class whose parameterless constructor makes a new random id under its own type tag and
 * whose Empty uses Guid.Empty. Each Clone runs a copy constructor that first chains to its base
 * copy constructor, then copies this type's fields; none of them copies an _id.
 */
using cruiser.generated;
using SdcEnum_Gender__SdcMountNode = BelleZa.SdcSchema.lanrefen.kg.v1_0_0.SdcEnum_Gender__SdcMountNode;
using System.Collections.Generic;

namespace cruiser.lanrefen.kg.v1_0_0 {
  using cruiser.lanrefen.mt.v1_0_0;
  using Newtonsoft.Json;
  using System;
  using System.Linq;

  [JsonObject]
  public class SdcLinearJointNode : SdcJointNodeBase, IRefable {
    [JsonProperty("designValue")]
    public Double DesignValue = 0;

    [JsonProperty("value")]
    public Double Value = 0;

    /// <summary>
    /// Nullable: null means no park value is set, whereas DesignValue and Value default to 0.
    /// </summary>
    [JsonProperty("parkValue")]
    public Double? ParkValue = null;
    [JsonIgnore]
    public virtual SdcRef Ref { get { return SdcLinearJointNodeRef; } }

    [JsonProperty("_id")]
    public SdcLinearJointNodeRef SdcLinearJointNodeRef { get; set; } = new SdcLinearJointNodeRef();
    

    public SdcLinearJointNode() { }
    /// <summary>
    /// The base copy constructor runs first, so SdcJointNodeBase fields are copied before these
    /// three values.
    /// </summary>
    public SdcLinearJointNode(SdcLinearJointNode source) : base(source) {
        this.DesignValue = source.DesignValue;
        this.Value = source.Value;
        this.ParkValue = source.ParkValue;
    }
    public override object Clone() => new SdcLinearJointNode(this);

    protected override string SdcJsonType => @"cruiser.lanrefen.kg:LinearJointNode-1.0.0";
  }

  /// <summary>
  /// The constructors taking SdcJointNodeBaseRef, SdcNodeRef or SdcRef rebuild a linear-joint id
  /// from a more general one; the Guid constructor applies the LINEARJOINTNODE tag.
  /// </summary>
  public class SdcLinearJointNodeRef : SdcJointNodeBaseRef {
    public SdcLinearJointNodeRef(SdcLinearJointNodeRef source) : base(source) { }
    public SdcLinearJointNodeRef(string source) : base(source) { }
    public SdcLinearJointNodeRef() : base("LINEARJOINTNODE", Guid.NewGuid()) { }
    public SdcLinearJointNodeRef(SdcJointNodeBaseRef source) : base(source) { }
    public SdcLinearJointNodeRef(SdcNodeRef source) : base(source) { }
    public SdcLinearJointNodeRef(SdcRef source) : base(source) { }
    public SdcLinearJointNodeRef(Guid source) : base("LINEARJOINTNODE", source) { }
    /// <summary>
    /// new hides the base class Empty, so each reference type exposes an Empty with its own tag.
    /// </summary>
    public static new SdcLinearJointNodeRef Empty = new SdcLinearJointNodeRef(Guid.Empty);
  }

  [JsonObject]
  public class SdcListPositioner : SdcPositionerBase {
    [JsonProperty("accuracy")]
    public double Accuracy = 0;

    [JsonProperty("repeatability")]
    public double Repeatability = 0;

    [JsonProperty("maximumRate")]
    public double MaximumRate = 0;

    [JsonProperty("rapidRate")]
    public double RapidRate = 0;

    [JsonProperty("acceleration")]
    public double Acceleration = 0;

    [JsonProperty("deceleration")]
    public double Deceleration = 0;
    [JsonProperty("positions")]
    public List<Double> Positions = new List<Double>();
    

    public SdcListPositioner() { }
    public SdcListPositioner(SdcListPositioner source) : base(source) {
        // ToList makes a separate list, so changing the copy's Positions leaves the source list
        // untouched; the other fields are values and copy directly.
        this.Positions = source.Positions.ToList();
        this.Accuracy = source.Accuracy;
        this.Repeatability = source.Repeatability;
        this.MaximumRate = source.MaximumRate;
        this.RapidRate = source.RapidRate;
        this.Acceleration = source.Acceleration;
        this.Deceleration = source.Deceleration;
    }
    public override object Clone() => new SdcListPositioner(this);

    protected override string SdcJsonType => @"cruiser.lanrefen.kg:ListPositioner-1.0.0";
  }

  public class SdcListPositionerRef : SdcPositionerBaseRef {
    public SdcListPositionerRef(SdcListPositionerRef source) : base(source) { }
    public SdcListPositionerRef(string source) : base(source) { }
    public SdcListPositionerRef() : base("LISTPOSITIONER", Guid.NewGuid()) { }
    public SdcListPositionerRef(SdcPositionerBaseRef source) : base(source) { }
    public SdcListPositionerRef(SdcRef source) : base(source) { }
    public SdcListPositionerRef(Guid source) : base("LISTPOSITIONER", source) { }
    public static new SdcListPositionerRef Empty = new SdcListPositionerRef(Guid.Empty);
  }

  [JsonObject]
  public class SdcMountNode : SdcNode, IRefable {
    [JsonProperty("gender")]
    public SdcEnum_Gender__SdcMountNode Gender;
    [JsonIgnore]
    public virtual SdcRef Ref { get { return SdcMountNodeRef; } }

    [JsonProperty("_id")]
    public SdcMountNodeRef SdcMountNodeRef { get; set; } = new SdcMountNodeRef();
    [JsonProperty("dhParameters")]
    public cruiser.lanrefen.mt.v1_0_0.SdcDHParameters DhParameters = new cruiser.lanrefen.mt.v1_0_0.SdcDHParameters();

    [JsonProperty("connectorType")]
    public string ConnectorType = "";
    

    public SdcMountNode() { }
    public SdcMountNode(SdcMountNode source) : base(source) {
        this.DhParameters = (cruiser.lanrefen.mt.v1_0_0.SdcDHParameters)source.DhParameters.Clone();
        this.ConnectorType = source.ConnectorType;
        this.Gender = source.Gender;
    }
    public override object Clone() => new SdcMountNode(this);

    protected override string SdcJsonType => @"cruiser.lanrefen.kg:MountNode-1.0.0";
  }

  /// <summary>
  /// Derives directly from SdcNodeRef, so a mount id can be used wherever a node id is expected.
  /// </summary>
  public class SdcMountNodeRef : SdcNodeRef {
    public SdcMountNodeRef(SdcMountNodeRef source) : base(source) { }
    public SdcMountNodeRef(string source) : base(source) { }
    public SdcMountNodeRef() : base("MOUNTNODE", Guid.NewGuid()) { }
    public SdcMountNodeRef(SdcNodeRef source) : base(source) { }
    public SdcMountNodeRef(SdcRef source) : base(source) { }
    public SdcMountNodeRef(Guid source) : base("MOUNTNODE", source) { }
    public static new SdcMountNodeRef Empty = new SdcMountNodeRef(Guid.Empty);
  }

  /// <summary>
  /// Root of the node id hierarchy here; the (type, Guid) constructor lets callers pick the type
  /// tag, with NODE as the default.
  /// </summary>
  public class SdcNodeRef : SdcRef {
    public SdcNodeRef(SdcNodeRef source) : base(source) { }
    public SdcNodeRef(string source) : base(source) { }
    public SdcNodeRef() : base("NODE", Guid.NewGuid()) { }
    public SdcNodeRef(SdcRef source) : base(source) { }
    public SdcNodeRef(string type, Guid source) : base(type, source) { }
    /// <summary>
    /// Not marked new, unlike the subclass Empty fields, which hide this one with their own tags.
    /// </summary>
    public static SdcNodeRef Empty = new SdcNodeRef("NODE", Guid.Empty);
  }

  [JsonObject]
  public class SdcNodeReference : cruiser.lanrefen.prd.v1_0_0.SdcBusinessEntity {
    [JsonProperty("reference")]
    public SdcNodeRef Reference = new SdcNodeRef();
    

    public SdcNodeReference() { }
    public SdcNodeReference(SdcNodeReference source) : base(source) {
        // The copy shares the same SdcNodeRef instance with the source.
        this.Reference = source.Reference;
    }
    public override object Clone() => new SdcNodeReference(this);

    protected override string SdcJsonType => @"cruiser.lanrefen.kg:NodeReference-1.0.0";
  }

  public class SdcNodeReferenceRef : cruiser.lanrefen.prd.v1_0_0.SdcBusinessEntityRef {
    public SdcNodeReferenceRef(SdcNodeReferenceRef source) : base(source) { }
    public SdcNodeReferenceRef(string source) : base(source) { }
    public SdcNodeReferenceRef() : base("NODEREFERENCE", Guid.NewGuid()) { }
    public SdcNodeReferenceRef(cruiser.lanrefen.prd.v1_0_0.SdcBusinessEntityRef source) : base(source) { }
    public SdcNodeReferenceRef(cruiser.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstractRef source) : base(source) { }
    public SdcNodeReferenceRef(SdcRef source) : base(source) { }
    public SdcNodeReferenceRef(Guid source) : base("NODEREFERENCE", source) { }
    public static new SdcNodeReferenceRef Empty = new SdcNodeReferenceRef(Guid.Empty);
  }

  [JsonObject]
  public abstract class SdcPositionerBase : SdcBase {
    public abstract object Clone();
    [JsonProperty("name")]
    public string Name = "";
    

    public SdcPositionerBase() { }
    public SdcPositionerBase(SdcPositionerBase source) : base(source) {
        this.Name = source.Name;
    }

    protected override string SdcJsonType => @"cruiser.lanrefen.kg:PositionerBase-1.0.0";
  }

  public class SdcPositionerBaseRef : SdcRef {
    public SdcPositionerBaseRef(SdcPositionerBaseRef source) : base(source) { }
    public SdcPositionerBaseRef(string source) : base(source) { }
    public SdcPositionerBaseRef() : base("POSITIONERBASE", Guid.NewGuid()) { }
    public SdcPositionerBaseRef(SdcRef source) : base(source) { }
    /// <summary>
    /// The subclass Guid constructors chain here with their own tag, such as LISTPOSITIONER.
    /// </summary>
    public SdcPositionerBaseRef(string type, Guid source) : base(type, source) { }
    public static SdcPositionerBaseRef Empty = new SdcPositionerBaseRef("POSITIONERBASE", Guid.Empty);
  }

  [JsonObject]
  public class SdcRotationalJointNode : SdcJointNodeBase, IRefable {
    [JsonProperty("designValue")]
    public Double DesignValue = 0;

    [JsonProperty("value")]
    public Double Value = 0;

    [JsonProperty("parkValue")]
    public Double? ParkValue = null;
    [JsonIgnore]
    public virtual SdcRef Ref { get { return SdcRotationalJointNodeRef; } }

    [JsonProperty("_id")]
    public SdcRotationalJointNodeRef SdcRotationalJointNodeRef { get; set; } = new SdcRotationalJointNodeRef();
    

    public SdcRotationalJointNode() { }
    public SdcRotationalJointNode(SdcRotationalJointNode source) : base(source) {
        this.DesignValue = source.DesignValue;
        this.Value = source.Value;
        this.ParkValue = source.ParkValue;
    }
    public override object Clone() => new SdcRotationalJointNode(this);

    protected override string SdcJsonType => @"cruiser.lanrefen.kg:RotationalJointNode-1.0.0";
  }

  public class SdcRotationalJointNodeRef : SdcJointNodeBaseRef {
    public SdcRotationalJointNodeRef(SdcRotationalJointNodeRef source) : base(source) { }
    public SdcRotationalJointNodeRef(string source) : base(source) { }
    public SdcRotationalJointNodeRef() : base("ROTATIONALJOINTNODE", Guid.NewGuid()) { }
    public SdcRotationalJointNodeRef(SdcJointNodeBaseRef source) : base(source) { }
    public SdcRotationalJointNodeRef(SdcNodeRef source) : base(source) { }
    public SdcRotationalJointNodeRef(SdcRef source) : base(source) { }
    public SdcRotationalJointNodeRef(Guid source) : base("ROTATIONALJOINTNODE", source) { }
    public static new SdcRotationalJointNodeRef Empty = new SdcRotationalJointNodeRef(Guid.Empty);
  }

  [JsonObject]
  public class SdcSequencePositioner : SdcPositionerBase {
    [JsonProperty("start")]
    public double Start = 0;

    [JsonProperty("increment")]
    public double Increment = 0;

    /// <summary>
    /// Unsigned, so a negative count cannot be represented.
    /// </summary>
    [JsonProperty("count")]
    public ulong Count = 0;

    [JsonProperty("accuracy")]
    public double Accuracy = 0;

    [JsonProperty("repeatability")]
    public double Repeatability = 0;

    [JsonProperty("maximumRate")]
    public double MaximumRate = 0;

    [JsonProperty("rapidRate")]
    public double RapidRate = 0;

    [JsonProperty("acceleration")]
    public double Acceleration = 0;

    [JsonProperty("deceleration")]
    public double Deceleration = 0;
    

    public SdcSequencePositioner() { }
    /// <summary>
    /// Every field is a value type, so these assignments give a full copy.
    /// </summary>
    public SdcSequencePositioner(SdcSequencePositioner source) : base(source) {
        this.Start = source.Start;
        this.Increment = source.Increment;
        this.Count = source.Count;
        this.Accuracy = source.Accuracy;
        this.Repeatability = source.Repeatability;
        this.MaximumRate = source.MaximumRate;
        this.RapidRate = source.RapidRate;
        this.Acceleration = source.Acceleration;
        this.Deceleration = source.Deceleration;
    }
    public override object Clone() => new SdcSequencePositioner(this);

    protected override string SdcJsonType => @"cruiser.lanrefen.kg:SequencePositioner-1.0.0";
  }

  public class SdcSequencePositionerRef : SdcPositionerBaseRef {
    public SdcSequencePositionerRef(SdcSequencePositionerRef source) : base(source) { }
    public SdcSequencePositionerRef(string source) : base(source) { }
    public SdcSequencePositionerRef() : base("SEQUENCEPOSITIONER", Guid.NewGuid()) { }
    public SdcSequencePositionerRef(SdcPositionerBaseRef source) : base(source) { }
    public SdcSequencePositionerRef(SdcRef source) : base(source) { }
    public SdcSequencePositionerRef(Guid source) : base("SEQUENCEPOSITIONER", source) { }
    public static new SdcSequencePositionerRef Empty = new SdcSequencePositionerRef(Guid.Empty);
  }

  [JsonObject]
  public class SdcVariableSpeedPositioner : SdcPositionerBase {
    [JsonProperty("maximumRate")]
    public double MaximumRate = 0;

    [JsonProperty("acceleration")]
    public double Acceleration = 0;

    [JsonProperty("deceleration")]
    public double Deceleration = 0;

    [JsonProperty("hasIndexPulseAt0")]
    public bool HasIndexPulseAt0 = false;

    [JsonProperty("gearRatio")]
    public double GearRatio;
    

    public SdcVariableSpeedPositioner() { }
    public SdcVariableSpeedPositioner(SdcVariableSpeedPositioner source) : base(source) {
        this.MaximumRate = source.MaximumRate;
        this.Acceleration = source.Acceleration;
        this.Deceleration = source.Deceleration;
        this.HasIndexPulseAt0 = source.HasIndexPulseAt0;
        // Copied last; the field order here has no effect, since each assignment is independent.
        this.GearRatio = source.GearRatio;
    }
    public override object Clone() => new SdcVariableSpeedPositioner(this);

    protected override string SdcJsonType => @"cruiser.lanrefen.kg:VariableSpeedPositioner-1.0.0";
  }

  public class SdcVariableSpeedPositionerRef : SdcPositionerBaseRef {
    public SdcVariableSpeedPositionerRef(SdcVariableSpeedPositionerRef source) : base(source) { }
    public SdcVariableSpeedPositionerRef(string source) : base(source) { }
    public SdcVariableSpeedPositionerRef() : base("VARIABLESPEEDPOSITIONER", Guid.NewGuid()) { }
    public SdcVariableSpeedPositionerRef(SdcPositionerBaseRef source) : base(source) { }
    public SdcVariableSpeedPositionerRef(SdcRef source) : base(source) { }
    public SdcVariableSpeedPositionerRef(Guid source) : base("VARIABLESPEEDPOSITIONER", source) { }
    public static new SdcVariableSpeedPositionerRef Empty = new SdcVariableSpeedPositionerRef(Guid.Empty);
  }
}
