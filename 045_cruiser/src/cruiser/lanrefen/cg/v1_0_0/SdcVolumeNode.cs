/*
 * Defines the abstract base that sets volume nodes apart from other transform nodes, along with
 * the volume id class. It adds no fields. The shape classes and SdcMeshNode derive from it, and
 * SdcUnionNode lists only refs of this type.
 */
using System;
using Newtonsoft.Json;

namespace cruiser.lanrefen.cg.v1_0_0
{
	//*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	[JsonObject]
	public abstract partial class SdcVolumeNode : cruiser.lanrefen.cg.v1_0_0.SdcTransformNode
	{
		
		public SdcVolumeNode()
		{
		}
		/// <summary>
		/// Passes the source straight up so that SdcTransformNode clones its rotation and
		/// translation.
		/// </summary>
		public SdcVolumeNode(SdcVolumeNode source) : base(source)
		{
		}
		
		protected override string SdcJsonType => "cruiser.lanrefen.cg:VolumeNode-1.0.0";
	}

	public partial class SdcVolumeNodeRef : cruiser.lanrefen.cg.v1_0_0.SdcTransformNodeRef
	{
		
		public SdcVolumeNodeRef(SdcVolumeNodeRef source) : base(source)
		{
		}
		public SdcVolumeNodeRef(string source) : base(source)
		{
		}
		public SdcVolumeNodeRef() : base("VOLUMENODE", Guid.NewGuid())
		{
		}
		public SdcVolumeNodeRef(SdcTransformNodeRef source) : base(source)
		{
		}
		public SdcVolumeNodeRef(SdcNodeRef source) : base(source)
		{
		}
		public SdcVolumeNodeRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		/// <summary>
		/// Lets shape and mesh refs supply their own tag.
		/// </summary>
		public SdcVolumeNodeRef(string type, Guid source) : base(type, source)
		{
		}
		
		public new static SdcVolumeNodeRef Empty = new SdcVolumeNodeRef("VOLUMENODE", Guid.Empty);
	}

}
