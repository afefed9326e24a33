/*
 * Holds the result of one geometric tolerance: pass or fail, a clearance value, and the feature
 * and datum results behind it, keyed by a required tolerance id; composite results nest a list of
 * these.
 */
using System;
using System.Collections.Generic;
using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using BelleZa.SdcSchema.lanrefen.generated;


namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
	[JsonObject]
	public interface ISdcASMEGeometricToleranceResult : ISdcSerializable
	{
		#region Properties

		[JsonRequired]
		[JsonProperty("inTolerance")]
		bool InTolerance { get; set; }

		[JsonRequired]
		[JsonProperty("clearance")]
		double Clearance { get; set; }

		/// <summary>
		/// Both lists are get-only and skipped in output when null.
		/// </summary>
		[JsonProperty("featureResults",NullValueHandling=NullValueHandling.Ignore)]
		List<ISdcASMEFeatureResult> FeatureResults { get; }

		[JsonProperty("datumResults",NullValueHandling=NullValueHandling.Ignore)]
		List<ISdcASMEDatumResult> DatumResults { get; }

		/// rdl.target: geometricTolerance
		[JsonRequired]
		[JsonProperty("toleranceId")]
		UInt64 ToleranceId { get; set; }

		#endregion Properties
	}
}
