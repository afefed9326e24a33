namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using global::BelleZa.SdcSchema.lanrefen.generated;
	using Newtonsoft.Json;

	/// <summary>
	/// A 1-DOF joint that models a linear joint (e.g. a slider)
	/// </summary>
	[JsonObject]
	public class SdcLinearJointNode : ISdcLinearJointNode, ISdcJointNodeBase, ISdcNode, ISdcSerializable, IRefable, ICloneable
	{
		/// <summary>
		/// Type tag for this schema name and version, used in JSON.
		/// </summary>
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.kg:LinearJointNode-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "LinearJointNode";
		#region Datamember: "designValue"

		/// <summary>
		/// May be less than (lower limit), or greater than (upper limit) specified limits. No default is specified.
		/// Value outside of limits, e.g. a lower limit specified by property mt.VELimits.lowerLim or an upper limit specified by property mt.VELimits.upperLim, will result in an error.
		/// The default is usually set to a position that represents a logical starting point, such as the robots starting position in a pick and place robot, or the location of a rotatory joint that effectively terminates some process (but is not a home position to which the joint returns at the end of the robot program).
		/// When the default value is restored, the joint will always go to the designated design position (value).
		/// </summary>
		[JsonProperty("designValue", Required = Required.Always)]
		public double DesignValue { get; set; } = default;

		#endregion Datamember: "designValue"
		#region Datamember: "value"

		/// <summary>
		/// May be less than (lower limit), or greater than (upper limit) specified limits. No default is specified, but should be used to specify a value and override a related parkValue.
		/// Should generate an error like the designValue property.
		/// When the park position is not specified and the design position is overridden by a manual value, the joint returns to the value of the design position at the end of the program.
		/// When the park position is specified, the joint remains at the park position at the end of the program until the value property is specified and a new program is compiled and run.
		/// </summary>
		[JsonProperty("value", Required = Required.Always)]
		public double Value { get; set; } = default;

		#endregion Datamember: "value"
		#region Datamember: "parkValue"

		/// <summary>
		/// May be less than (lower limit), or greater than (upper limit) specified limits.
		/// When value is not included in the relevant file, the joint returns to the designValue at the end of the program. To integrate a manually modified value that was programmed using the pendant, the value must be moved to the designValue manually, and then a new program must be compiled and run.
		/// </summary>
		[JsonProperty("parkValue", NullValueHandling = NullValueHandling.Ignore)]
		public double? ParkValue { get; set; } = default;

		#endregion Datamember: "parkValue"
		#region Datamember: "dhParameters"

		/// <summary>
		/// Reference to the DhParameters for this node.
		/// </summary>
		[JsonProperty("dhParameters", Required = Required.Always)]
		public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters DhParameters { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcDHParameters();

		#endregion Datamember: "dhParameters"
		#region Datamember: "  positioners"

		/// <summary>
		/// Span optimization and slow zone settings.
		/// </summary>
		[JsonProperty("positioners", NullValueHandling = NullValueHandling.Ignore)]
		public List<ISdcPositionerBase> Positioners { get; set; } = new List<ISdcPositionerBase>();

		#endregion Datamember: "positioners"
		#region Datamember: "  lockTime"

		/// <summary>
		/// The time when this joint should become locked in this position.
		/// </summary>
		[JsonProperty("lockTime", NullValueHandling = NullValueHandling.Ignore)]
		public BelleZa.SdcSchema.lanrefen.st.v1_0_0.ISdcTime? LockTime { get; set; } = default;

		#endregion Datamember: "  lockTime"
		#region Datamember: "  unlockTime"

		/// <summary>
		/// The time this joint should unlock and be free to move to the next position.
		/// </summary>
		[JsonProperty("unlockTime", NullValueHandling = NullValueHandling.Ignore)]
		public BelleZa.SdcSchema.lanrefen.st.v1_0_0.ISdcTime? UnlockTime { get; set; } = default;

		#endregion Datamember: "  unlockTime"
		#region Datamember: "  lockManual"

		/// <summary>
		/// When true, it means that this joint must be unlocked by an explicit command (perhaps by a program).
		/// </summary>
		[JsonProperty("lockManual", NullValueHandling = NullValueHandling.Ignore)]
		public bool? LockManual { get; set; } = default;

		#endregion Datamember: "  lockManual"
		#region Datamember: "simultaneityGroup"

		/// <summary>
		/// Within the configuration, when a joint is configured to join a simultaneity group, this value will be consistent across all members of that group.
		/// </summary>
		[JsonProperty("simultaneityGroup", Required = Required.Always)]
		public sbyte SimultaneityGroup { get; set; } = default;

		#endregion Datamember: "simultaneityGroup"
		#region Datamember: "synchronizationGroup"

		/// <summary>
		/// Within the configuration, when a joint is configured to join a synchronization group, this value will be consistent across all members of that group.
		/// </summary>
		[JsonProperty("synchronizationGroup", Required = Required.Always)]
		public sbyte SynchronizationGroup { get; set; } = default;

		#endregion Datamember: "synchronizationGroup"
		#region Datamember: "homeOrder"

		/// <summary>
		/// Within the configuration, the home order will need to be consistent across all joints when there are more than one BOALS in the system.
		/// For more than one BOALS system, the slowest joint with a higher home order number will always take the longest time to return home and will establish the total move time.
		/// </summary>
		[JsonProperty("homeOrder", Required = Required.Always)]
		public sbyte HomeOrder { get; set; } = default;

		#endregion Datamember: "homeOrder"
		#region Datamember: "sceneGraphNode"

		/// <summary>
		/// Reference to the corresponding SceneGraphNode for this node.
		/// </summary>
		[JsonProperty("sceneGraphNode", Required = Required.Always)]
		public BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcNode__Ref SceneGraphNode { get; set; } = BelleZa.SdcSchema.lanrefen.sg.v1_0_0.SdcNode__Ref.Empty;

		#endregion Datamember: "sceneGraphNode"
		#region Datamember: "collisionGraphNode"

		/// <summary>
		/// Reference to the corresponding CollisionGraphNode for this node.
		/// </summary>
		[JsonProperty("collisionGraphNode", Required = Required.Always)]
		public BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcNode__Ref CollisionGraphNode { get; set; } = BelleZa.SdcSchema.lanrefen.cg.v1_0_0.SdcNode__Ref.Empty;

		#endregion Datamember: "collisionGraphNode"
		#region Datamember: "gltfNode"

		/// <summary>
		/// Field added by the gltf post-processor during qualification code generation.
		/// </summary>
		[JsonProperty("gltfNode", NullValueHandling = NullValueHandling.Ignore)]
		public int? GltfNode { get; set; } = default;

		#endregion Datamember: "gltfNode"
		#region Datamember: "_id"

		/// <summary>
		/// Shorthand identifier for referring to this node.
		/// </summary>
		[JsonProperty("_id")]
		public SdcNode__Ref NodeRef { get; set; } = SdcNode__Ref.Empty;

		/// <summary>
		/// Exposes the node reference as the generic reference type needed by IRefable.
		/// </summary>
		[JsonIgnore]
		public Sdc__Ref Ref { get { return (Sdc__Ref)this.NodeRef; } }

		#endregion Datamember: "_id"
		#region Datamember: "children"

		/// <summary>
		/// Links to SdcNode instances that are children of this node.
		/// </summary>
		[JsonProperty("children", NullValueHandling = NullValueHandling.Ignore)]
		public List<SdcNode__Ref> Children { get; set; } = new List<SdcNode__Ref>();

		#endregion Datamember: "children"
		#region Datamember: "name"

		/// <summary>
		/// If defined, contains the abbreviated name of a node. This is a part of the ID string of the node.
		/// </summary>
		[JsonProperty("name", NullValueHandling = NullValueHandling.Ignore)]
		public string? Name { get; set; } = default;

		#endregion Datamember: "name"
		#region Datamember: "properties"

		/// <summary>
		/// Extension data to add SdcBusinessEntity instances to a node.
		/// Each contained object is a SdcBusinessEntity having a unique name.
		/// </summary>
		[JsonProperty("properties")]
		public Dictionary<String, lanrefen.prd.v1_0_0.ISdcBusinessEntity> Properties { get; set; } = new Dictionary<String, lanrefen.prd.v1_0_0.ISdcBusinessEntity>();

		#endregion Datamember: "properties"

		/// <summary>
		/// Instance view of the static type tag, used when writing the type into JSON.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType { get { return SdcStaticJsonType; } }

		public SdcLinearJointNode()
		{}

		/// <summary>
		/// DhParameters, LockTime and UnlockTime are cloned. Positioners, Children and Properties
		/// get new containers that hold the same elements. NodeRef is copied, so the copy keeps
		/// the source's id.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcLinearJointNode()
			{
				NodeRef = this.NodeRef,
				DesignValue = this.DesignValue,
				Value = this.Value,
				ParkValue = this.ParkValue,
				DhParameters = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters)this.DhParameters.Clone(),
				Positioners = this.Positioners.ToList(),
				LockTime = this.LockTime != null ? (BelleZa.SdcSchema.lanrefen.st.v1_0_0.ISdcTime)this.LockTime.Clone() : null,
				UnlockTime = this.UnlockTime != null ? (BelleZa.SdcSchema.lanrefen.st.v1_0_0.ISdcTime)this.UnlockTime.Clone() : null,
				LockManual = this.LockManual,
				SimultaneityGroup = this.SimultaneityGroup,
				SynchronizationGroup = this.SynchronizationGroup,
				HomeOrder = this.HomeOrder,
				SceneGraphNode = this.SceneGraphNode,
				CollisionGraphNode = this.CollisionGraphNode,
				GltfNode = this.GltfNode,
				Name = this.Name,
				Children = this.Children.ToList(),
				Properties = this.Properties.ToDictionary(entry => entry.Key, entry => entry.Value)
			};
		}
	}
}
