/*
 * Defines a sphere volume node and its typed id class. Its only size is a radius, serialized as
 * "radius", on top of the inherited transform. Ids go under "_id", and fresh ones carry the
 * SPHERENODE tag.
 */
using System;
using Newtonsoft.Json;

namespace cruiser.lanrefen.cg.v1_0_0
{
	//*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	[JsonObject]
	public partial class SdcSphereNode : cruiser.lanrefen.cg.v1_0_0.SdcVolumeNode, cruiser.generated.IRefable
	{
		
		[JsonProperty("radius")]
		public double Radius;
		
		[JsonIgnore]
		public virtual cruiser.generated.SdcRef Ref { get { return SdcSphereNodeRef; } }
		[JsonProperty("_id")]
		public SdcSphereNodeRef SdcSphereNodeRef { get; set; } = new SdcSphereNodeRef();
		
		public SdcSphereNode()
		{
		}
		public SdcSphereNode(SdcSphereNode source) : base(source)
		{
			// Radius is copied by value. The base chain clones the transform, and the id object is
			// shared with the source.
			Radius = source.Radius;
			SdcSphereNodeRef = source.SdcSphereNodeRef;
		}
		
		public override object Clone()
		{
			return new SdcSphereNode(this);
		}
		
		protected override string SdcJsonType => "cruiser.lanrefen.cg:SphereNode-1.0.0";
	}

	public partial class SdcSphereNodeRef : cruiser.lanrefen.cg.v1_0_0.SdcVolumeNodeRef
	{
		
		public SdcSphereNodeRef(SdcSphereNodeRef source) : base(source)
		{
		}
		public SdcSphereNodeRef(string source) : base(source)
		{
		}
		public SdcSphereNodeRef() : base("SPHERENODE", Guid.NewGuid())
		{
		}
		public SdcSphereNodeRef(SdcVolumeNodeRef source) : base(source)
		{
		}
		public SdcSphereNodeRef(SdcTransformNodeRef source) : base(source)
		{
		}
		public SdcSphereNodeRef(SdcNodeRef source) : base(source)
		{
		}
		public SdcSphereNodeRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		public SdcSphereNodeRef(Guid source) : base("SPHERENODE", source)
		{
		}
		
		/// <summary>
		/// A single shared instance built from Guid.Empty. `new` hides the base's Empty, so the
		/// typed field is found through this class.
		/// </summary>
		public new static SdcSphereNodeRef Empty = new SdcSphereNodeRef(Guid.Empty);
	}

}
