/*
 * Base contract for the nodes a collision graph maps: an optional _id reference, an optional name
 * and a map of named business-entity properties.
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
	public partial interface ISdcNode :  ISdcSerializable, IRefable, ICloneable
	{
    	[JsonProperty("_id")]
    	SdcNode__Ref NodeRef
    	{
    		get;
    		set;
    	}

    	/// <summary>
    	/// Not required and dropped from output when null, so a node without a name is valid.
    	/// </summary>
    	[JsonProperty("name", NullValueHandling = NullValueHandling.Ignore)]
    	string Name
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("properties")]
    	Dictionary<string, ISdcBusinessEntityAbstract> Properties
    	{
    		get;
    		set;
    	}
	}
}
