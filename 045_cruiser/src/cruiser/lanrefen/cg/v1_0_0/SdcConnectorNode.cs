/*
 * Defines a connector node, which is a transform node but not a volume, and its typed id class. It
 * groups other nodes by listing their ids in Children, so the node holds refs to its children
 * rather than the child objects themselves.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;

namespace cruiser.lanrefen.cg.v1_0_0
{
	//*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	[JsonObject]
	public partial class SdcConnectorNode : cruiser.lanrefen.cg.v1_0_0.SdcTransformNode, cruiser.generated.IRefable
	{
		
		/// <summary>
		/// Any node ref can go here, whether a volume or another connector, since all of these ref
		/// classes derive from SdcNodeRef.
		/// </summary>
		[JsonProperty("children")]
		public List<SdcNodeRef> Children = new List<SdcNodeRef>();
		
		[JsonIgnore]
		public virtual cruiser.generated.SdcRef Ref { get { return SdcConnectorNodeRef; } }
		[JsonProperty("_id")]
		public SdcConnectorNodeRef SdcConnectorNodeRef { get; set; } = new SdcConnectorNodeRef();
		
		public SdcConnectorNode()
		{
		}
		public SdcConnectorNode(SdcConnectorNode source) : base(source)
		{
			// ToList makes a new list, so adding or removing children on the clone leaves the
			// source's list alone. The ref objects inside are the same ones in both lists.
			Children = source.Children.ToList();
			SdcConnectorNodeRef = source.SdcConnectorNodeRef;
		}
		
		public override object Clone()
		{
			return new SdcConnectorNode(this);
		}
		
		protected override string SdcJsonType => "cruiser.lanrefen.cg:ConnectorNode-1.0.0";
	}

	public partial class SdcConnectorNodeRef : cruiser.lanrefen.cg.v1_0_0.SdcTransformNodeRef
	{
		
		public SdcConnectorNodeRef(SdcConnectorNodeRef source) : base(source)
		{
		}
		public SdcConnectorNodeRef(string source) : base(source)
		{
		}
		public SdcConnectorNodeRef() : base("CONNECTORNODE", Guid.NewGuid())
		{
		}
		public SdcConnectorNodeRef(SdcTransformNodeRef source) : base(source)
		{
		}
		public SdcConnectorNodeRef(SdcNodeRef source) : base(source)
		{
		}
		public SdcConnectorNodeRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		public SdcConnectorNodeRef(Guid source) : base("CONNECTORNODE", source)
		{
		}
		
		public new static SdcConnectorNodeRef Empty = new SdcConnectorNodeRef(Guid.Empty);
	}

}
