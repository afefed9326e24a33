/*
 * Declares the JSON contract every artifact type shares: a name, a description and a file
 * reference under contents, each Required.Always, so Json.NET rejects JSON that lacks any of them
 * or gives null for one.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0
{
	[JsonObject]
	public partial interface ISdcArtifact :  ISdcSerializable, ICloneable
	{

    	[JsonProperty("name", Required = Required.Always)]
    	string Name
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("description", Required = Required.Always)]
    	string Description
    	{
    		get;
    		set;
    	}
    
    	[JsonProperty("contents", Required = Required.Always)]
    	SdcFile__Ref Contents
    	{
    		get;
    		set;
    	}
	}
}
