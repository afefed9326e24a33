/*
 * Adds a required fileType string to the artifact contract; JSON that misses it or gives null for
 * it fails to deserialize.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0
{
	[JsonObject]
	public partial interface ISdcDigitalDocument : ISdcArtifact
	{

    	[JsonProperty("fileType", Required = Required.Always)]
    	string FileType
    	{
    		get;
    		set;
    	}
	}
}
