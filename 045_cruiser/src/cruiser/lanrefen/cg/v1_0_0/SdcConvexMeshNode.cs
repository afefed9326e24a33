/*
 * Defines a mesh node flagged as convex and its typed id class. Like the concave variant, it
 * inherits its polygons and transform from SdcMeshNode. In JSON it differs only by its type name
 * and by ids tagged CONVEXMESHNODE.
 */
using System;
using Newtonsoft.Json;

namespace cruiser.lanrefen.cg.v1_0_0
{
	//*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	[JsonObject]
	public partial class SdcConvexMeshNode : cruiser.lanrefen.cg.v1_0_0.SdcMeshNode, cruiser.generated.IRefable
	{
		
		[JsonIgnore]
		public virtual cruiser.generated.SdcRef Ref { get { return SdcConvexMeshNodeRef; } }
		[JsonProperty("_id")]
		public SdcConvexMeshNodeRef SdcConvexMeshNodeRef { get; set; } = new SdcConvexMeshNodeRef();
		
		public SdcConvexMeshNode()
		{
		}
		/// <summary>
		/// The mesh base state and the id object are copied; no other own fields.
		/// </summary>
		public SdcConvexMeshNode(SdcConvexMeshNode source) : base(source)
		{
			// Hands over the source's ref instance itself, so both nodes point at one id object.
			SdcConvexMeshNodeRef = source.SdcConvexMeshNodeRef;
		}
		
		public override object Clone()
		{
			return new SdcConvexMeshNode(this);
		}
		
		/// <summary>
		/// Overrides the mesh and volume names further up the chain, so a convex mesh reports this
		/// string rather than MeshNode's.
		/// </summary>
		protected override string SdcJsonType => "cruiser.lanrefen.cg:ConvexMeshNode-1.0.0";
	}

	public partial class SdcConvexMeshNodeRef : cruiser.lanrefen.cg.v1_0_0.SdcMeshNodeRef
	{
		
		public SdcConvexMeshNodeRef(SdcConvexMeshNodeRef source) : base(source)
		{
		}
		public SdcConvexMeshNodeRef(string source) : base(source)
		{
		}
		public SdcConvexMeshNodeRef() : base("CONVEXMESHNODE", Guid.NewGuid())
		{
		}
		public SdcConvexMeshNodeRef(SdcMeshNodeRef source) : base(source)
		{
		}
		public SdcConvexMeshNodeRef(SdcVolumeNodeRef source) : base(source)
		{
		}
		public SdcConvexMeshNodeRef(SdcTransformNodeRef source) : base(source)
		{
		}
		public SdcConvexMeshNodeRef(SdcNodeRef source) : base(source)
		{
		}
		public SdcConvexMeshNodeRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		/// <summary>
		/// Wraps the given Guid with the convex-mesh tag. The parameterless constructor does the
		/// same with a new Guid.
		/// </summary>
		public SdcConvexMeshNodeRef(Guid source) : base("CONVEXMESHNODE", source)
		{
		}
		
		public new static SdcConvexMeshNodeRef Empty = new SdcConvexMeshNodeRef(Guid.Empty);
	}

}
