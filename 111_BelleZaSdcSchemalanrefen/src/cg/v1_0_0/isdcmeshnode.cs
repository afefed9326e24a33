/*
 * Adds a list of polygons to the volume-node contract.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
	[JsonObject]
	public partial interface ISdcMeshNode : ISdcVolumeNode
	{

    	/// <summary>
    	/// Getter only, so polygons read from JSON are added to the existing list; a null list is
    	/// skipped when writing.
    	/// </summary>
    	[JsonProperty("polys", NullValueHandling = NullValueHandling.Ignore)]
    	List<ISdcPolygon> Polys
    	{
    		get;
    	}
	}
}
