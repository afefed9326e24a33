/*
 * Adds an optional nullable bool value; JSON may omit it on read, and a null value is left out on
 * write.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
	[JsonObject]
	public partial interface ISdcBool : ISdcAbstract
	{

    	[JsonProperty("value", NullValueHandling = NullValueHandling.Ignore)]
    	bool? Value
    	{
    		get;
    		set;
    	}
	}
}
