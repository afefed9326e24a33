/*
 * Like the float32 data set except that value is a list, with optional nominal, min and max and an
 * int list named shape.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
	[JsonObject]
	public partial interface ISdcFloat32s : ISdcAbstract
	{

    	/// <summary>
    	/// Value and Shape are get-only, so Json.NET adds parsed items to the lists the implementer
    	/// holds; null lists and null scalars are skipped on write.
    	/// </summary>
    	[JsonProperty("value", NullValueHandling = NullValueHandling.Ignore)]
    	List<float> Value
    	{
    		get;
    	}
    
    	[JsonProperty("nominal", NullValueHandling = NullValueHandling.Ignore)]
    	float? Nominal
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("min", NullValueHandling = NullValueHandling.Ignore)]
    	float? Min
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("max", NullValueHandling = NullValueHandling.Ignore)]
    	float? Max
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("shape", NullValueHandling = NullValueHandling.Ignore)]
    	List<int> Shape
    	{
    		get;
    	}
	}
}
