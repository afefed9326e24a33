/*
 * Groups data sets by string key; any data-set type can be a value, and JSON may leave out the map
 * because it has no Required setting.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
	[JsonObject]
	public partial interface ISdcCompartmented :  ISdcSerializable, ICloneable
	{

    	[JsonProperty("dataSets")]
    	Dictionary<string, ISdcAbstract> DataSets
    	{
    		get;
    		set;
    	}
	}
}
