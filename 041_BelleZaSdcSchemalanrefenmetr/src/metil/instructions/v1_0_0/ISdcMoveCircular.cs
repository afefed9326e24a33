using System.Collections.Generic;
using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_2;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_3;
using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.metr.metil.instructions.v1_0_0
{
	/// <summary>
	/// Arc move: the machine travels to the destination around the center, in the plane given by
	/// the normal. All three values are required, so a partial arc definition fails to deserialize.
	/// </summary>
	[JsonObject]
	public interface ISdcMoveCircular : ISdcMetILInstruction
	{
		#region Properties

		/// <summary>
		/// Required and unsigned, matching the other motion and measurement instructions.
		/// </summary>
		[JsonRequired]
		[JsonProperty("toolEndIndex")]
		uint ToolEndIndex { get; set; }

		/// <summary>
		/// Destination... of the robot!
		/// </summary>
		[JsonRequired]
		[JsonProperty("destination")]
		ISdcSparseVector3 Destination { get; set; }

		/// <summary>
		/// Center of the arc to travel.
		/// </summary>
		[JsonRequired]
		[JsonProperty("center")]
		ISdcVector3 Center { get; set; }

		/// <summary>
		/// Normal of the plane in which to travel.
		/// </summary>
		[JsonRequired]
		[JsonProperty("normal")]
		ISdcVector3 Normal { get; set; }

		// The Nominal arm whose nominal calibration will be used when executing the
		// measurement. Only one calibration can be specified here.
		[JsonProperty("arm", NullValueHandling = NullValueHandling.Ignore)]
		uint? Arm { get; set; }

		// When using multi-joint machines is it necessary to work with multiple
		// nominal calibrations? In this case, set this value to true, and all nominal
		// calibrations will be taken into account. In general,
		// when executing a Nominal move, or when tryig to initiate the execution,
		// the arms specified by the instruction will be made copies, and Nominal will
		// be modified on the copies.
		[JsonProperty("useNominalCalibration", NullValueHandling = NullValueHandling.Ignore)]
		bool? UseNominalCalibration { get; set; }

		// Specified joint positions. Keys are the UUID as a string as the key,
		// values are the joint position.
		[JsonProperty("specifiedJointPositions")]
		Dictionary<string, double> SpecifiedJointPositions { get; set; }

		/// <summary>
		/// Getter only, so the implementation must allocate this list for incoming transforms to be
		/// kept; a null list is omitted from the output.
		/// </summary>
		[JsonProperty("inputMetILTransforms",NullValueHandling=NullValueHandling.Ignore)]
		List<SdcMetILTransform__Ref> InputMetILTransforms { get; }

		#endregion Properties
	}
}
