/*
 * Adds required radius and height doubles to the volume-node contract; each must be present and
 * non-null in the JSON, with no range check at this level.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
	[JsonObject]
	public partial interface ISdcCylinderNode : ISdcVolumeNode
	{

    	[JsonProperty("radius", Required = Required.Always)]
    	double Radius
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
