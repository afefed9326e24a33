/*
 * Records the result for one datum feature: the simulated datum feature, its math type, and three
 * numeric ids that tie it to a feature, a datum and statistics.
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
	public interface ISdcASMEDatumFeatureResult : ISdcSerializable
	{
		#region Properties

		/// <summary>
		/// All five members are required, so a missing one makes Json.NET deserialization fail.
		/// </summary>
		[JsonRequired]
		[JsonProperty("datumFeatureSimulator")]
		ISdcFeature DatumFeatureSimulator { get; set; }

		[JsonRequired]
		[JsonProperty("featureMathType")]
		ISdcMathType FeatureMathType { get; set; }

		/// rdl.target: feature
		[JsonRequired]
		[JsonProperty("featureId")]
		UInt64 FeatureId { get; set; }

		/// rdl.target: datum
		[JsonRequired]
		[JsonProperty("datumId")]
		UInt64 DatumId { get; set; }

		/// rdl.target: statistics
		[JsonRequired]
		[JsonProperty("statisticsId")]
		UInt64 StatisticsId { get; set; }

		#endregion Properties
	}
}
