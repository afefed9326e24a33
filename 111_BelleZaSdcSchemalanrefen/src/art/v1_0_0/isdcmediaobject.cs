/*
 * Adds a required thumbnail to the artifact contract, so media JSON nests a whole thumbnail object
 * rather than a reference to one.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.art.v1_0_0
{
	[JsonObject]
	public partial interface ISdcMediaObject : ISdcArtifact
	{

    	[JsonProperty("thumbnail", Required = Required.Always)]
    	ISdcThumbnailObject Thumbnail
    	{
    		get;
    		set;
    	}
	}
}
