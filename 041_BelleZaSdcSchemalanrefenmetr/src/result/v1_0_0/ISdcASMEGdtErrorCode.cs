/*
 * Wraps a single error code enum in a JSON object; ISdcASMERequestError uses it as its required
 * errorCode.
 */
using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using BelleZa.SdcSchema.lanrefen.generated;


namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
	[JsonObject]
	public interface ISdcASMEGdtErrorCode : ISdcSerializable
	{
		#region Properties

		[JsonProperty("errorCode")]
		SdcEnum_ErrorCode__SdcASMEGdtErrorCode ErrorCode { get; set; }

		#endregion Properties
	}
}
