/*
 * Adds a required dimensions vector to the volume-node contract; box-node JSON that lacks it or
 * gives null for it fails to deserialize.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
	[JsonObject]
	public partial interface ISdcBoxNode : ISdcVolumeNode
	{

    	[JsonProperty("dimensions", Required = Required.Always)]
    	ISdcVector3 Dimensions
    	{
    		get;
    		set;
    	}
	}
}
