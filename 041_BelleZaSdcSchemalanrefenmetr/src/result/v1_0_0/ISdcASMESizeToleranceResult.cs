/*
 * Holds the size tolerance result for one feature: pass or fail, measured size, the largest and
 * smallest local size, the upper and lower limits, and an optional list of local sizes.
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
	public interface ISdcASMESizeToleranceResult : ISdcSerializable
	{
		#region Properties

		/// <summary>
		/// The six scalar values and the feature id are all required by Json.NET, so input missing
		/// any of them fails.
		/// </summary>
		[JsonRequired]
		[JsonProperty("inTolerance")]
		bool InTolerance { get; set; }

		[JsonRequired]
		[JsonProperty("measuredSize")]
		double MeasuredSize { get; set; }

		[JsonRequired]
		[JsonProperty("maxLocalSize")]
		double MaxLocalSize { get; set; }

		[JsonRequired]
		[JsonProperty("minLocalSize")]
		double MinLocalSize { get; set; }

		[JsonRequired]
		[JsonProperty("upperLimit")]
		double UpperLimit { get; set; }

		[JsonRequired]
		[JsonProperty("lowerLimit")]
		double LowerLimit { get; set; }

		/// <summary>
		/// Get-only; omitted from output when null.
		/// </summary>
		[JsonProperty("localSizes",NullValueHandling=NullValueHandling.Ignore)]
		List<double> LocalSizes { get; }

		/// rdl.target: feature
		[JsonRequired]
		[JsonProperty("featureId")]
		UInt64 FeatureId { get; set; }

		#endregion Properties
	}
}
