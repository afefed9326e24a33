namespace BelleZa.SdcSchema.lanrefen.kg.v1_0_0
{
	using System;
	using System.Collections.Generic;
	using System.Linq;
	using global::BelleZa.SdcSchema.lanrefen.generated;
	using Newtonsoft.Json;

	/// <summary>
	/// Defines a non-movable structure which relates two other nodes in the hierarchy.
	/// </summary>
	[JsonObject]
	public class SdcMountNode : ISdcMountNode, ISdcNode, ISdcSerializable, IRefable, ICloneable
	{
		/// <summary>
		/// Type tag written into JSON for this node version.
		/// </summary>
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.kg:MountNode-1.0.0";
		[JsonIgnore]
		public const string SdcBareTypeName = "MountNode";
		#region Datamember: "dhParameters"

		/// <summary>
		/// Reference to the DhParameters for this node.
		/// </summary>
		[JsonProperty("dhParameters", Required = Required.Always)]
		public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters DhParameters { get; set; } = new BelleZa.SdcSchema.lanrefen.mt.v1_0_0.SdcDHParameters();

		#endregion Datamember: "dhParameters"
		#region Datamember: "gender"

		/// <summary>
		/// The gender of this connector.
		/// </summary>
		[JsonProperty("gender")]
		public SdcEnum_Gender__SdcMountNode Gender { get; set; } = default;

		#endregion Datamember: "gender"
		#region Datamember: "connectorType"

		/// <summary>
		/// Identifies the mechanical interface type of the connector.
		/// </summary>
		[JsonProperty("connectorType", Required = Required.Always)]
		public string ConnectorType { get; set; } = "";

		#endregion Datamember: "connectorType"
		#region Datamember: "length"

		/// <summary>
		/// Distance to move (on the Z axis of this node) to center the next element.
		/// </summary>
		[JsonProperty("length", NullValueHandling = NullValueHandling.Ignore)]
		public double? Length { get; set; } = default;

		#endregion Datamember: "length"
		#region Datamember: "_id"

		/// <summary>
		/// Shorthand identifier for referring to this node.
		/// </summary>
		[JsonProperty("_id")]
		public SdcNode__Ref NodeRef { get; set; } = SdcNode__Ref.Empty;

		/// <summary>
		/// Gives the node reference in the generic form IRefable expects.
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

		[JsonIgnore]
		public string SdcJsonType { get { return SdcStaticJsonType; } }

		public SdcMountNode()
		{}

		/// <summary>
		/// DhParameters is cloned. Children and Properties are new containers holding the same
		/// elements. NodeRef is copied, so the copy keeps the source's id.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcMountNode()
			{
				NodeRef = this.NodeRef,
				DhParameters = (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcDHParameters)this.DhParameters.Clone(),
				ConnectorType = this.ConnectorType,
				Gender = this.Gender,
				Length = this.Length,
				Name = this.Name,
				Children = this.Children.ToList(),
				Properties = this.Properties.ToDictionary(entry => entry.Key, entry => entry.Value)
			};
		}
	}
}
