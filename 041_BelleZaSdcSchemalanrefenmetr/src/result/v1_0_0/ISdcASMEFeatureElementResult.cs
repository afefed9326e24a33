/*
 * Holds the outcome of checking one element of a feature against a tolerance: pass or fail, the
 * measured value, the allowed tolerance with bonus, optional geometry, and required math types and
 * ids. A feature result lists these as its SubFeatureResults.
 */
using System;
using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
	[JsonObject]
	public interface ISdcASMEFeatureElementResult : ISdcSerializable
	{
		#region Properties

		/// <summary>
		/// Required boolean; Json.NET throws when it is absent rather than falling back to false.
		/// </summary>
		[JsonRequired]
		[JsonProperty("inTolerance")]
		bool InTolerance { get; set; }

		[JsonRequired]
		[JsonProperty("measuredValue")]
		double MeasuredValue { get; set; }

		[JsonRequired]
		[JsonProperty("effectiveToleranceIncludingBonus")]
		double EffectiveToleranceIncludingBonus { get; set; }

		/// <summary>
		/// These three optional features are dropped from output when null, unlike the required
		/// members, which must be present.
		/// </summary>
		[JsonProperty("elementFeature",NullValueHandling=NullValueHandling.Ignore)]
		ISdcFeature ElementFeature { get; set; }

		[JsonProperty("toleranceMidZone",NullValueHandling=NullValueHandling.Ignore)]
		ISdcFeature ToleranceMidZone { get; set; }

		[JsonProperty("elementFeatureContainingManifold",NullValueHandling=NullValueHandling.Ignore)]
		ISdcFeature ElementFeatureContainingManifold { get; set; }

		[JsonRequired]
		[JsonProperty("featureMathType")]
		ISdcMathType FeatureMathType { get; set; }

		[JsonRequired]
		[JsonProperty("drfMinimizationMathType")]
		ISdcMathType DrfMinimizationMathType { get; set; }

		/// rdl.target: feature
		[JsonRequired]
		[JsonProperty("featureId")]
		UInt64 FeatureId { get; set; }

		/// rdl.target: geometricTolerance
		[JsonRequired]
		[JsonProperty("toleranceId")]
		UInt64 ToleranceId { get; set; }

		/// rdl.target: statistics
		[JsonRequired]
		[JsonProperty("statisticsId")]
		UInt64 StatisticsId { get; set; }

		#endregion Properties
	}
}
