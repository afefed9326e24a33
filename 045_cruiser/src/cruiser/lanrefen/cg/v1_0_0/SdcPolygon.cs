/*
 * Defines a polygon as a list of 3D vertices, along with an id class for it. A polygon carries no
 * "_id" of its own and is stored inline in a mesh's polys list.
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
	public partial class SdcPolygon : cruiser.generated.SdcBase
	{
		
		[JsonProperty("verts")]
		public List<cruiser.lanrefen.mt.v1_0_0.SdcVector3> Verts = new List<cruiser.lanrefen.mt.v1_0_0.SdcVector3>();
		
		public SdcPolygon()
		{
		}
		public SdcPolygon(SdcPolygon source) : base(source)
		{
			// Copies the list but does not clone the vertices one by one, unlike the Clone calls
			// SdcTransformNode makes for its vectors.
			Verts = source.Verts.ToList();
		}
		
		/// <summary>
		/// Declared virtual here rather than as an override. Callers cast the returned object back
		/// to SdcPolygon.
		/// </summary>
		public virtual object Clone()
		{
			return new SdcPolygon(this);
		}
		
		protected override string SdcJsonType => "cruiser.lanrefen.cg:Polygon-1.0.0";
	}

	public partial class SdcPolygonRef : cruiser.generated.SdcRef
	{
		
		public SdcPolygonRef(SdcPolygonRef source) : base(source)
		{
		}
		public SdcPolygonRef(string source) : base(source)
		{
		}
		public SdcPolygonRef() : base("POLYGON", Guid.NewGuid())
		{
		}
		public SdcPolygonRef(cruiser.generated.SdcRef source) : base(source)
		{
		}
		public SdcPolygonRef(Guid source) : base("POLYGON", source)
		{
		}
		
		public new static SdcPolygonRef Empty = new SdcPolygonRef(Guid.Empty);
	}

}
