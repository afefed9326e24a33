/*
 * Defines a mesh node flagged as concave and its typed id class. It adds no geometry beyond the
 * polygon list and transform it inherits from SdcMeshNode. In JSON it differs only by its own type
 * name and by an id tagged CONCAVEMESHNODE, which is created through SdcMeshNodeRef's
 * type-and-Guid constructor.
 */
using System;
using Newtonsoft.Json;

namespace cruiser.lanrefen.cg.v1_0_0
{
	//*****************************************************************
	// This is a generated file. Do not modify
	//*****************************************************************
	[JsonObject]
	public partial class SdcConcaveMeshNode : cruiser.lanrefen.cg.v1_0_0.SdcMeshNode, cruiser.generated.IRefable
	{
		
		[JsonIgnore]
		public virtual cruiser.generated.SdcRef Ref { get { return SdcConcaveMeshNodeRef; } }
		[JsonProperty("_id")]
		public SdcConcaveMeshNodeRef SdcConcaveMeshNodeRef { get; set; } = new SdcConcaveMeshNodeRef();
		
		public SdcConcaveMeshNode()
		{
		}
		/// <summary>
		/// The mesh base state and the id object are copied; this type adds no other fields.
		/// </summary>
		public SdcConcaveMeshNode(SdcConcaveMeshNode source) : base(source)
		{
			// Assigns the same ref instance, so the clone and the source carry one shared id
			// object.
			SdcConcaveMeshNodeRef = source.SdcConcaveMeshNodeRef;
		}
		
		public override object Clone()
		{
			return new SdcConcaveMeshNode(this);
		}
		
		protected override string SdcJsonType => "cruiser.lanrefen.cg:ConcaveMeshNode-1.0.0";
	}

	public partial class SdcConcaveMeshNodeRef : cruiser.lanrefen.cg.v1_0_0.SdcMeshNodeRef
	{
		
		public SdcConcaveMeshNodeRef(SdcConcaveMeshNodeRef source) : base(source)
		{
		}
		public SdcConcaveMeshNodeRef(string source) : base(source)
		{
		}
		public SdcConcaveMeshNodeRef() : base("CONCAVEMESHNODE", Guid.NewGuid())
		{
		}
		/// <summary>
		/// These constructors turn a more general ref, down to a plain SdcRef, into this typed one.
		/// They only pass it to the base, with no tag check here.
		/// </summary>
		public SdcConcaveMeshNodeRef(SdcMeshNodeRef source) : base(source)
		{
		}
		public SdcConcaveMeshNodeRef(SdcVolumeNodeRef source) : base(source)
		{
		}
		public SdcConcaveMeshNodeRef(SdcTransformNodeRef source) : base(source)
		{
		}
		public SdcConcaveMeshNodeRef(SdcNodeRef source) : base(source)
		{
		}
		public SdcConcaveMeshNodeRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		public SdcConcaveMeshNodeRef(Guid source) : base("CONCAVEMESHNODE", source)
		{
		}
		
		public new static SdcConcaveMeshNodeRef Empty = new SdcConcaveMeshNodeRef(Guid.Empty);
	}

}
