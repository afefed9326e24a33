/*
 * Base data-set contract: a required name plus serialization and cloning; the bool, float32 and
 * external data sets extend it.
 */
using Newtonsoft.Json;
using System;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
	[JsonObject]
	public partial interface ISdcAbstract :  ISdcSerializable, ICloneable
	{

    	[JsonProperty("name", Required = Required.Always)]
    	string Name
    	{
    		get;
    		set;
    	}
	}
}
