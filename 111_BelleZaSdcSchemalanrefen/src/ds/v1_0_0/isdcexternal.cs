/*
 * Describes a data set held elsewhere: a required contentUrl and key, an optional inline data set,
 * and an encoding.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
	[JsonObject]
	public partial interface ISdcExternal : ISdcAbstract
	{

    	[JsonProperty("dataSet", NullValueHandling = NullValueHandling.Ignore)]
    	ISdcAbstract DataSet
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("contentUrl", Required = Required.Always)]
    	string ContentUrl
    	{
    		get;
    		set;
    	}
    
    	/// <summary>
    	/// Neither required nor set to ignore nulls, so JSON may leave it out on read.
    	/// </summary>
    	[JsonProperty("encoding")]
    	SdcEnum_Encoding__SdcExternal Encoding
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("key", Required = Required.Always)]
    	string Key
    	{
    		get;
    		set;
    	}
	}
}
