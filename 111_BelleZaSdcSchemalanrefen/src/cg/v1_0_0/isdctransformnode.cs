/*
 * Adds a required rotation quaternion and translation vector to the node contract, both present
 * and non-null on input; the connector-node contract builds on this one.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
	[JsonObject]
	public partial interface ISdcTransformNode : ISdcNode
	{

    	[JsonProperty("rotation", Required = Required.Always)]
    	ISdcQuaternion Rotation
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("translation", Required = Required.Always)]
    	ISdcVector3 Translation
    	{
    		get;
    		set;
    	}
	}
}
