/*
 * Defines a union volume node and its typed id class. The node lists in Volumes the ids of the
 * volumes it combines. Every volume ref, including union and mesh refs, derives from
 * SdcVolumeNodeRef, so a union can name other unions.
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
	public partial class SdcUnionNode : cruiser.lanrefen.cg.v1_0_0.SdcVolumeNode, cruiser.generated.IRefable
	{
		
		/// <summary>
		/// Holds ids only, and the list starts empty.
		/// </summary>
		[JsonProperty("volumes")]
		public List<SdcVolumeNodeRef> Volumes = new List<SdcVolumeNodeRef>();
		
		[JsonIgnore]
		public virtual cruiser.generated.SdcRef Ref { get { return SdcUnionNodeRef; } }
		[JsonProperty("_id")]
		public SdcUnionNodeRef SdcUnionNodeRef { get; set; } = new SdcUnionNodeRef();
		
		public SdcUnionNode()
		{
		}
		public SdcUnionNode(SdcUnionNode source) : base(source)
		{
			// The list is new, but its refs are the source's objects.
			Volumes = source.Volumes.ToList();
			// Unlike the other node copies, this builds a new ref object from the source's ref
			// through the copy constructor instead of sharing it.
			SdcUnionNodeRef = new SdcUnionNodeRef(source.SdcUnionNodeRef);
		}
		
		public override object Clone()
		{
			return new SdcUnionNode(this);
		}
		
		protected override string SdcJsonType => "cruiser.lanrefen.cg:UnionNode-1.0.0";
	}

	public partial class SdcUnionNodeRef : cruiser.lanrefen.cg.v1_0_0.SdcVolumeNodeRef
	{
		
		public SdcUnionNodeRef(SdcUnionNodeRef source) : base(source)
		{
		}
		public SdcUnionNodeRef(string source) : base(source)
		{
		}
		public SdcUnionNodeRef() : base("UNIONNODE", Guid.NewGuid())
		{
		}
		public SdcUnionNodeRef(SdcVolumeNodeRef source) : base(source)
		{
		}
		public SdcUnionNodeRef(SdcTransformNodeRef source) : base(source)
		{
		}
		public SdcUnionNodeRef(SdcNodeRef source) : base(source)
		{
		}
		public SdcUnionNodeRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		public SdcUnionNodeRef(Guid source) : base("UNIONNODE", source)
		{
		}
		
		public new static SdcUnionNodeRef Empty = new SdcUnionNodeRef(Guid.Empty);
	}

}
