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
	/// Moves the given tool end to a destination whose axes may be left sparse, in which case the
	/// machine keeps its current encoder value on those axes.
	/// </summary>
	[JsonObject]
	public interface ISdcMoveAbsolute : ISdcMetILInstruction
	{
		#region Properties

		/// <summary>
		/// Required and unsigned; a missing key fails deserialization instead of quietly defaulting
		/// to tool end zero.
		/// </summary>
		[JsonRequired]
		[JsonProperty("toolEndIndex")]
		uint ToolEndIndex { get; set; }

		/// <summary>
		/// A 3D point representing where the robot should move, where each
		/// coordinate may specify a sparse value, signifying that the machine should use
		/// the encoder value in the direction.
		/// </summary>
		[JsonRequired]
		[JsonProperty("destination")]
		ISdcSparseVector3 Destination { get; set; }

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
		/// Getter only, so deserialization appends to the list the implementation already holds; if
		/// that list is null the incoming transforms are lost.
		/// </summary>
		[JsonProperty("inputMetILTransforms",NullValueHandling=NullValueHandling.Ignore)]
		List<SdcMetILTransform__Ref> InputMetILTransforms { get; }

		#endregion Properties
	}
}
