/*
 * Defines the abstract base for every node that has a placement, holding a rotation quaternion and
 * a translation vector, plus the matching id class. Volume and connector nodes extend it, so both
 * fields appear in their JSON as "rotation" and "translation".
 */
using System;
using Newtonsoft.Json;

namespace cruiser.lanrefen.cg.v1_0_0
{
	//*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	[JsonObject]
	public abstract partial class SdcTransformNode : cruiser.lanrefen.cg.v1_0_0.SdcNode
	{
		
		[JsonProperty("rotation")]
		public cruiser.lanrefen.mt.v1_0_0.SdcQuaternion Rotation = new cruiser.lanrefen.mt.v1_0_0.SdcQuaternion();
		
		[JsonProperty("translation")]
		public cruiser.lanrefen.mt.v1_0_0.SdcVector3 Translation = new cruiser.lanrefen.mt.v1_0_0.SdcVector3();
		
		public SdcTransformNode()
		{
		}
		public SdcTransformNode(SdcTransformNode source) : base(source)
		{
			// Both fields are cloned, unlike the id and list fields further down the hierarchy.
			// Changing the copy's rotation or translation in place therefore leaves the source's
			// placement as it was.
			Rotation = (cruiser.lanrefen.mt.v1_0_0.SdcQuaternion)source.Rotation.Clone();
			Translation = (cruiser.lanrefen.mt.v1_0_0.SdcVector3)source.Translation.Clone();
		}
		
		protected override string SdcJsonType => "cruiser.lanrefen.cg:TransformNode-1.0.0";
	}

	public partial class SdcTransformNodeRef : cruiser.lanrefen.cg.v1_0_0.SdcNodeRef
	{
		
		public SdcTransformNodeRef(SdcTransformNodeRef source) : base(source)
		{
		}
		public SdcTransformNodeRef(string source) : base(source)
		{
		}
		public SdcTransformNodeRef() : base("TRANSFORMNODE", Guid.NewGuid())
		{
		}
		public SdcTransformNodeRef(SdcNodeRef source) : base(source)
		{
		}
		public SdcTransformNodeRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		public SdcTransformNodeRef(string type, Guid source) : base(type, source)
		{
		}
		
		/// <summary>
		/// Passes the TRANSFORMNODE tag explicitly, because this class's Guid-taking constructor
		/// also needs a type.
		/// </summary>
		public new static SdcTransformNodeRef Empty = new SdcTransformNodeRef("TRANSFORMNODE", Guid.Empty);
	}

}
