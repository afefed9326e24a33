using System;
using System.Collections.Generic;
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
	/// Scanning counterpart of the measure-point instruction: many surface points under one bucket
	/// and index, plus optional trimming counts for the ends of the scan.
	/// </summary>
	[JsonObject]
	public interface ISdcScanPoints : ISdcMetILInstruction
	{
		#region Properties

		/// <summary>
		/// Required unsigned key, as on the other instructions that drive a tool end.
		/// </summary>
		[JsonRequired]
		[JsonProperty("toolEndIndex")]
		uint ToolEndIndex { get; set; }

		/// <summary>
		/// Required key; an explicit null value still passes the presence check.
		/// </summary>
		[JsonRequired]
		[JsonProperty("bucket")]
		String Bucket { get; set; }

		/// <summary>
		/// Required and unsigned, so a missing key cannot silently become index zero.
		/// </summary>
		[JsonRequired]
		[JsonProperty("indexInBucket")]
		uint IndexInBucket { get; set; }

		// Points to measure, in the MACHINE COORDINATE SYSTEM (NOT the nominal COORDINATE SYSTEM).
		// Now that we are using an instruction named 'Scan' this is no longer a single point... but a collection...
		[JsonProperty("nominalSurfacePoints",NullValueHandling=NullValueHandling.Ignore)]
		List<ISdcSurfacePoint> NominalSurfacePoints { get; }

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

 		/// <summary>
		/// For the optimization to also minimize the rotanional axes movements needed to sample the surface the
		/// way the scanning strategy is defined, the JOINT POSITIONS for the rotational axes (useful
		/// for position 2 axes) must be provided.
		/// This attribute is deprecated within an ISdcScanPoints_* instruction... to control position 2
		/// axes, set the relevant <see cref="ISdcScanStrategyInstance_1_0">ISdcScanStrategyInstanceChange_1_0</see> parameter
		/// 'specifiedJointPositions' which is a dictionary keyed off of the joint UUid to a value the joint position
		/// should have when scanning occurs.
		/// If this attribute is set on an ISdcScanPoints_1_0 instruction, it will override the strategyInstance parameter
		/// specified by 'specifiedJointPositions'. The keys
		/// for this dictionary will use the calibration's UUid as a string as a key. The UUid will be the
		/// guid for one of the <see cref="ISdcRobotCalibration_1_0">ISdcRobotCalibration_1_0</see> Calibration objects
		/// </summary>
		[JsonProperty("specifiedJointPositions")]
		Dictionary<string, double> SpecifiedJointPositions { get; set; }

		/// <summary>
		/// Getter only; the implementation must pre-create this list or transforms read from JSON
		/// are dropped.
		/// </summary>
		[JsonProperty("inputMetILTransforms",NullValueHandling=NullValueHandling.Ignore)]
		List<SdcMetILTransform__Ref> InputMetILTransforms { get; }

		/// <summary>
		/// Null means no strategy instance, and the key is left out of the output.
		/// </summary>
		[JsonProperty("strategyInstanceId", NullValueHandling = NullValueHandling.Ignore)]
		int? StrategyInstanceId { get; set; }

		/// <summary>
		/// Number of scanned points to ignore at the start. Null writes no key, which is distinct
		/// from an explicit zero.
		/// </summary>
		[JsonProperty("ignoredPointsAtStart", NullValueHandling = NullValueHandling.Ignore)]
		uint? IgnoredPointsAtStart { get; set; }

		/// <summary>
		/// Number of points to ignore at the end. Unsigned, so negative counts fail to deserialize.
		/// </summary>
		[JsonProperty("ignoredPointsAtEnd", NullValueHandling = NullValueHandling.Ignore)]
		uint? IgnoredPointsAtEnd { get; set; }

		#endregion Properties
	}
}
