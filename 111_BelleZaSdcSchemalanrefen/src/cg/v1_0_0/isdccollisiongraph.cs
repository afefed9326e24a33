/*
 * Gives a collision graph's JSON shape: an optional own reference under _id, a required name, the
 * root as a node reference, and an optional map from string keys to node objects.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.cg.v1_0_0
{
	[JsonObject]
	public partial interface ISdcCollisionGraph :  ISdcSerializable, IRefable, ICloneable
	{
    	/// <summary>
    	/// Has no Required setting, so JSON without _id still deserializes.
    	/// </summary>
    	[JsonProperty("_id")]
    	SdcCollisionGraph__Ref CollisionGraphRef
    	{
    		get;
    		set;
    	}

    	[JsonProperty("name", Required = Required.Always)]
    	string Name
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("root", Required = Required.Always)]
    	SdcNode__Ref Root
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("nodes")]
    	Dictionary<string, ISdcNode> Nodes
    	{
    		get;
    		set;
    	}
	}
}
