/*
 * A polygon is its list of vertex vectors, with serialization and cloning contracts.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
	[JsonObject]
	public partial interface ISdcPolygon :  ISdcSerializable, ICloneable
	{

    	/// <summary>
    	/// Read-only, so reading appends vertices to the list already present; a null list is not
    	/// written.
    	/// </summary>
    	[JsonProperty("verts", NullValueHandling = NullValueHandling.Ignore)]
    	List<ISdcVector3> Verts
    	{
    		get;
    	}
	}
}
