using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_2;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_3;


namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
	/// <summary>
	/// Carries only an optional arm; when it is null the key is omitted and no arm is named in the
	/// JSON.
	/// </summary>
	[JsonObject]
	public interface ISdcMoveToSafePosition : ISdcMetILInstruction
	{
		#region Properties

		// The Nominal arm whose nominal calibration will be used when executing the
		// measurement. Only one calibration can be specified here.
		[JsonProperty("arm", NullValueHandling = NullValueHandling.Ignore)]
		uint? Arm { get; set; }

		#endregion Properties
	}
}
