#pragma warning disable 1591
using System;
using System.Linq;
using System.Collections.Generic;

using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

// Namespace is composite of all the Refable Types associated with this JSON Schema.
namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0 {
////////////////////////////////////////////////////////////////////////
/// 
///		Model Object for `lanrefen.cg:Polygon-1.0.0'
///		based upon lanrefen.cg:Polygon-1.0.0.json
///		
///		This source file is automatically generated. 
///	
////////////////////////////////////////////////////////////////////////
	
	[JsonObject]
	public class SdcPolygon:
		/* Implements */
			ISdcPolygon
		{
	
		#region JSON Schema
		[JsonIgnore] public const string SdcStaticJsonType = "lanrefen.cg:Polygon-1.0.0";
		[JsonIgnore] public const string SdcBareTypeName = "Polygon";
		#endregion	// JSON Schema

		#region Initialization

		// Default Constructor
		public SdcPolygon() {
			// Starts empty rather than null, so Clone and callers can enumerate Verts at once.
			Verts = new List<mt.v1_0_0.ISdcVector3>();
		}

		/// <summary>
		/// Each vertex is cloned too, so the clone does not share vertex objects with the
		/// source. A null Verts, e.g. after assignment, throws here.
		/// </summary>
		public virtual object Clone() {
			return new SdcPolygon {
				Verts = 
					Verts.Select(v => (mt.v1_0_0.ISdcVector3)v?.Clone()).ToList()
			};
		}
		#endregion	// Initialization

		#region ISdcSerializable implementation
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
		#endregion	// ISdcSerializable implementation

		#region Data Members
		/// <summary>
		/// A null list is left out of the output. Missing "verts" in the input keeps the
		/// constructor's empty list.
		/// </summary>
		[JsonProperty("verts", NullValueHandling = NullValueHandling.Ignore )]
		public List<mt.v1_0_0.ISdcVector3> Verts { get; set; }
		#endregion	// Data Members
	}
}
