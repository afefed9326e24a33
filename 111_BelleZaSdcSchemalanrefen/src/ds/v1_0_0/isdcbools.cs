/*
 * Adds a bool list and an int list named shape to the data-set contract.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
	[JsonObject]
	public partial interface ISdcBools : ISdcAbstract
	{

    	/// <summary>
    	/// Both lists are get-only, so reading JSON adds to the instances held, and null lists are
    	/// not written.
    	/// </summary>
    	[JsonProperty("value", NullValueHandling = NullValueHandling.Ignore)]
    	List<bool> Value
    	{
    		get;
    	}
    
    	[JsonProperty("shape", NullValueHandling = NullValueHandling.Ignore)]
    	List<int> Shape
    	{
    		get;
    	}
	}
}
