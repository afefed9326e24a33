/*
 * Adds required radius and distanceBetweenCenters doubles to the volume-node contract. Both must
 * be present and non-null on input; this contract checks neither range nor sign.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
	[JsonObject]
	public partial interface ISdcCapsuleNode : ISdcVolumeNode
	{

    	[JsonProperty("radius", Required = Required.Always)]
    	double Radius
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("distanceBetweenCenters", Required = Required.Always)]
    	double DistanceBetweenCenters
    	{
    		get;
    		set;
    	}
	}
}
