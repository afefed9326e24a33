/*
 * Adds child node references to the transform-node contract.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
	[JsonObject]
	public partial interface ISdcConnectorNode : ISdcTransformNode
	{

    	/// <summary>
    	/// Getter only: Json.NET fills the list the implementer already holds, and a null list is
    	/// left out on write.
    	/// </summary>
    	[JsonProperty("children", NullValueHandling = NullValueHandling.Ignore)]
    	List<SdcNode__Ref> Children
    	{
    		get;
    	}
	}
}
