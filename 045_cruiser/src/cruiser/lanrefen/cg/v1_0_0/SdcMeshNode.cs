/*
 * Defines the abstract base for mesh volumes and the mesh id class that the concave and convex ids
 * build on. A mesh node holds its faces inline as a list of polygons, serialized under "polys".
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
	public abstract partial class SdcMeshNode : cruiser.lanrefen.cg.v1_0_0.SdcVolumeNode
	{
		
		[JsonProperty("polys")]
		public List<SdcPolygon> Polys = new List<SdcPolygon>();
		
		public SdcMeshNode()
		{
		}
		public SdcMeshNode(SdcMeshNode source) : base(source)
		{
			// This is a new list, so faces can be added to or removed from a clone without
			// touching the source. Each SdcPolygon object is shared, though, so editing a
			// polygon's vertices shows in both.
			Polys = source.Polys.ToList();
		}
		
		protected override string SdcJsonType => "cruiser.lanrefen.cg:MeshNode-1.0.0";
	}

	public partial class SdcMeshNodeRef : cruiser.lanrefen.cg.v1_0_0.SdcVolumeNodeRef
	{
		
		public SdcMeshNodeRef(SdcMeshNodeRef source) : base(source)
		{
		}
		public SdcMeshNodeRef(string source) : base(source)
		{
		}
		public SdcMeshNodeRef() : base("MESHNODE", Guid.NewGuid())
		{
		}
		public SdcMeshNodeRef(SdcVolumeNodeRef source) : base(source)
		{
		}
		public SdcMeshNodeRef(SdcTransformNodeRef source) : base(source)
		{
		}
		public SdcMeshNodeRef(SdcNodeRef source) : base(source)
		{
		}
		public SdcMeshNodeRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		/// <summary>
		/// Lets derived ids pass their own tag, as the concave and convex refs do.
		/// </summary>
		public SdcMeshNodeRef(string type, Guid source) : base(type, source)
		{
		}
		
		public new static SdcMeshNodeRef Empty = new SdcMeshNodeRef("MESHNODE", Guid.Empty);
	}

}
