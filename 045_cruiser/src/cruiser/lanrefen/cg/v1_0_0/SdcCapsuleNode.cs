/*
 * Defines a capsule volume node and its typed id class for JSON storage. The node adds a radius
 * and a distance between centers to the rotation and translation it inherits from SdcVolumeNode.
 * Its id is serialized under "_id" and is created by SdcCapsuleNodeRef with the CAPSULENODE tag.
 */
using System;
using Newtonsoft.Json;

namespace cruiser.lanrefen.cg.v1_0_0
{
	//*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	[JsonObject]
	public partial class SdcCapsuleNode : cruiser.lanrefen.cg.v1_0_0.SdcVolumeNode, cruiser.generated.IRefable
	{
		
		[JsonProperty("radius")]
		public double Radius;
		
		[JsonProperty("distanceBetweenCenters")]
		public double DistanceBetweenCenters;
		
		[JsonIgnore]
		public virtual cruiser.generated.SdcRef Ref { get { return SdcCapsuleNodeRef; } }
		/// <summary>
		/// Starts with a fresh Guid, so every node built by the default constructor has its own id.
		/// When JSON reading finds "_id", it replaces that id through the setter.
		/// </summary>
		[JsonProperty("_id")]
		public SdcCapsuleNodeRef SdcCapsuleNodeRef { get; set; } = new SdcCapsuleNodeRef();
		
		public SdcCapsuleNode()
		{
		}
		public SdcCapsuleNode(SdcCapsuleNode source) : base(source)
		{
			Radius = source.Radius;
			DistanceBetweenCenters = source.DistanceBetweenCenters;
			// The id object is shared, not rebuilt, so the clone and the source hold the same id.
			SdcCapsuleNodeRef = source.SdcCapsuleNodeRef;
		}
		
		public override object Clone()
		{
			return new SdcCapsuleNode(this);
		}
		
		protected override string SdcJsonType => "cruiser.lanrefen.cg:CapsuleNode-1.0.0";
	}

	public partial class SdcCapsuleNodeRef : cruiser.lanrefen.cg.v1_0_0.SdcVolumeNodeRef
	{
		
		public SdcCapsuleNodeRef(SdcCapsuleNodeRef source) : base(source)
		{
		}
		public SdcCapsuleNodeRef(string source) : base(source)
		{
		}
		public SdcCapsuleNodeRef() : base("CAPSULENODE", Guid.NewGuid())
		{
		}
		public SdcCapsuleNodeRef(SdcVolumeNodeRef source) : base(source)
		{
		}
		public SdcCapsuleNodeRef(SdcTransformNodeRef source) : base(source)
		{
		}
		public SdcCapsuleNodeRef(SdcNodeRef source) : base(source)
		{
		}
		public SdcCapsuleNodeRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		public SdcCapsuleNodeRef(Guid source) : base("CAPSULENODE", source)
		{
		}
		
		public new static SdcCapsuleNodeRef Empty = new SdcCapsuleNodeRef(Guid.Empty);
	}

}
