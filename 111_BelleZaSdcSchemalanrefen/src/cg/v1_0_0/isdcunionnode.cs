/*
 * Combines volumes by reference: the list holds volume-node refs, not nested nodes.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
	[JsonObject]
	public partial interface ISdcUnionNode : ISdcVolumeNode
	{

    	/// <summary>
    	/// Get-only, so Json.NET adds to the existing list; a null list is omitted on write.
    	/// </summary>
    	[JsonProperty("volumes", NullValueHandling = NullValueHandling.Ignore)]
    	List<SdcVolumeNode__Ref> Volumes
    	{
    		get;
    	}
	}
}
