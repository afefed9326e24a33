/*
 * Adds a required radius double to the volume-node contract; sphere JSON that lacks it or gives
 * null fails to deserialize.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
	[JsonObject]
	public partial interface ISdcSphereNode : ISdcVolumeNode
	{

    	[JsonProperty("radius", Required = Required.Always)]
    	double Radius
    	{
    		get;
    		set;
    	}
	}
}
