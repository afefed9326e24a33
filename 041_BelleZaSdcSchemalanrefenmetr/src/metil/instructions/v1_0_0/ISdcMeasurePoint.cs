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
	/// Contract for measuring one surface point with one tool end; the point is filed under a
	/// bucket name and a position inside that bucket so results can be matched back to it.
	/// </summary>
	[JsonObject]
	public interface ISdcMeasurePoint : ISdcMetILInstruction
	{
		#region Properties

		/// <summary>
		/// JsonRequired makes deserialization fail when this key is absent; zero is a valid value,
		/// so a missing key cannot be inferred from a default.
		/// </summary>
		[JsonRequired]
		[JsonProperty("toolEndIndex")]
		uint ToolEndIndex { get; set; }

		/// <summary>
		/// Required key, but JsonRequired only demands the key be present, so an explicit null
		/// value still passes and consumers cannot assume a non-null string.
		/// </summary>
		[JsonRequired]
		[JsonProperty("bucket")]
		String Bucket { get; set; }

		/// <summary>
		/// Unsigned, so negative indices are rejected during deserialization rather than reaching
		/// the consumer.
		/// </summary>
		[JsonRequired]
		[JsonProperty("indexInBucket")]
		uint IndexInBucket { get; set; }

		/// String
		[JsonProperty("detailBucket",NullValueHandling=NullValueHandling.Ignore)]
		String DetailBucket { get; set; }

		// Specific point to measure.
		// Presented in the measurement machine coordinate system (i.e. Nominal UCS, not Measured UCS).
		// Note: this used to be an array, but that results in 'nulls' in the generated
		// strategy.json.  So, I changed it to a single SdcSurfacePoint_1_0 which can be
		// serialized without nulls (hopefully...).
		[JsonRequired]
		[JsonProperty("nominalSurfacePoint")]
		ISdcSurfacePoint NominalSurfacePoint { get; set; }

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
		/// <para>This attribute is deprecated with the introduction of ISdcScanPoints_1_0, which uses a scanning strategy to create
		/// the points FOV after gather_vectors optimization.</para>
		/// <para>For the optimization to also minimize the rotanional axes movements needed to sample the surface the way the
		/// scanning strategy is defined, the JOINT POSITIONS for the rotational axes (useful for position 2 axes) must be provided.</para>
		/// <para>If this attribute is set on an ISdcScanPoints_1_0 instruction, it will override the stacategy's specified
		/// joint positions. The keys for this dictionary will use the UUid as a string as a key. The UUid will be the
		/// guid for one of the <see cref="ISdcRobotCalibration_1_0">ISdcRobotCalibration_1_0</see> Calibration objects</para>
		/// <para>If no joint positions are specified for a rotational axes, it will, be default, attempt to solve for
		/// it's rotational axes position to minimize the other axis movements.</para>> 
		/// </summary>
		[JsonProperty("specifiedJointPositions")]
		Dictionary<string, double> SpecifiedJointPositions { get; set; }

		/// <summary>
		/// Getter only: Newtonsoft fills an existing list on read, so implementations must create
		/// it up front or incoming transforms are dropped. A null list is left out of the JSON
		/// entirely.
		/// </summary>
		[JsonProperty("inputMetILTransforms",NullValueHandling=NullValueHandling.Ignore)]
		List<SdcMetILTransform__Ref> InputMetILTransforms { get; }

		/// <summary>
		/// Nullable with null ignored, so an instruction that does not name a strategy instance
		/// writes no key at all instead of a zero.
		/// </summary>
		[JsonProperty("strategyInstanceId", NullValueHandling = NullValueHandling.Ignore)]
		int? StrategyInstanceId { get; set; }

		#endregion Properties
	}
}
