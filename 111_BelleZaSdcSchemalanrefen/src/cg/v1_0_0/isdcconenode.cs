/*
 * Adds three required doubles, topRadius, bottomRadius and height, to the volume-node contract;
 * input missing any of them fails, and no relation between the radii is checked here.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
	[JsonObject]
	public partial interface ISdcConeNode : ISdcVolumeNode
	{

    	[JsonProperty("topRadius", Required = Required.Always)]
    	double TopRadius
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("bottomRadius", Required = Required.Always)]
    	double BottomRadius
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("height", Required = Required.Always)]
    	double Height
    	{
    		get;
    		set;
    	}
	}
}
