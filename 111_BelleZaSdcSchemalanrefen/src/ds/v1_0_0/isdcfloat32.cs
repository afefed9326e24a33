/*
 * Adds four optional nullable floats, value, nominal, min and max, to the data-set contract; any
 * of them may be absent on read, and each is left out on write when null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
	[JsonObject]
	public partial interface ISdcFloat32 : ISdcAbstract
	{

    	[JsonProperty("value", NullValueHandling = NullValueHandling.Ignore)]
    	float? Value
    	{
    		get;
    		set;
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
	}
}
