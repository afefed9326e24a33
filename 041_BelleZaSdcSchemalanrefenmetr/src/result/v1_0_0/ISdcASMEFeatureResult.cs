/*
 * Holds the outcome of one feature under a geometric tolerance: pass or fail, measured value,
 * tolerance with bonus, an optional measured-to-nominal matrix and resolved feature, element-level
 * results, and required math types and ids. Geometric tolerance results list these as
 * FeatureResults.
 */
using System;
using System.Collections.Generic;
using System.Text.Json;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
	[JsonObject]
	public interface ISdcASMEFeatureResult : ISdcSerializable
	{
		#region Properties

		[JsonRequired]
		[JsonProperty("inTolerance")]
		bool InTolerance { get; set; }

		/// <summary>
		/// Required doubles must appear in input; a missing one throws instead of becoming 0.
		/// </summary>
		[JsonRequired]
		[JsonProperty("measuredValue")]
		double MeasuredValue { get; set; }

		[JsonRequired]
		[JsonProperty("effectiveToleranceIncludingBonus")]
		double EffectiveToleranceIncludingBonus { get; set; }

		/// <summary>
		/// Optional and omitted when null, so readers must allow it to be absent.
		/// </summary>
		[JsonProperty("measuredToNominalTransform",NullValueHandling=NullValueHandling.Ignore)]
		ISdcMatrix4 MeasuredToNominalTransform { get; set; }

		[JsonProperty("resolvedFeature",NullValueHandling=NullValueHandling.Ignore)]
		ISdcFeature ResolvedFeature { get; set; }

		/// <summary>
		/// Get-only; Json.NET can only add items to the list the object already holds.
		/// </summary>
		[JsonProperty("subFeatureResults",NullValueHandling=NullValueHandling.Ignore)]
		List<ISdcASMEFeatureElementResult> SubFeatureResults { get; }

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
