/*
 * Aggregates a distance tolerance: its id and pass flag, all measured values with their minimum
 * and maximum, and the per-feature results in FeatureDistanceResults. The id, flag, minimum and
 * maximum are JsonRequired, while the lists default to empty and are skipped when null.
 */
namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
	using System;
	using System.Linq;
	using System.Collections.Generic;
	using global::Newtonsoft.Json;
	using BelleZa.SdcSchema.lanrefen.generated;

    [JsonObject]
	public class SdcPlusMinusDistanceToleranceResult : ISdcPlusMinusDistanceToleranceResult, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.result:PlusMinusDistanceToleranceResult-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "PlusMinusDistanceToleranceResult";

		public SdcPlusMinusDistanceToleranceResult()
		{
		}

		/// <summary>
		/// Every property is carried over, and both lists are new. FeatureDistanceResults still
		/// holds the original feature result objects, so the copy is shallow at that level, and a
		/// null list makes ToList throw.
		/// </summary>
		public virtual object Clone()
		{
			var clone = new SdcPlusMinusDistanceToleranceResult
			{
				                ToleranceId = this.ToleranceId,
				                InTolerance = this.InTolerance,
				                MeasuredValues = this.MeasuredValues.ToList(),
				                MinMeasuredValue = this.MinMeasuredValue,
				                MaxMeasuredValue = this.MaxMeasuredValue,
				                FeatureDistanceResults = this.FeatureDistanceResults.ToList(),
			};
            return clone;
		}
		[JsonProperty("toleranceId")]
		[JsonRequired]
		public UInt64 ToleranceId { get; set; }
		[JsonProperty("inTolerance")]
		[JsonRequired]
		public Boolean InTolerance { get; set; }
		[JsonProperty("measuredValues", NullValueHandling = NullValueHandling.Ignore)]
		public List<Double> MeasuredValues { get; set; } = new List<Double>();
		/// <summary>
		/// Unlike the feature-level type, this type keeps no nominal or limits.
		/// </summary>
		[JsonProperty("minMeasuredValue")]
		[JsonRequired]
		public Double MinMeasuredValue { get; set; }
		[JsonProperty("maxMeasuredValue")]
		[JsonRequired]
		public Double MaxMeasuredValue { get; set; }
		[JsonProperty("featureDistanceResults", NullValueHandling = NullValueHandling.Ignore)]
		public List<ISdcPlusMinusDistanceToleranceFeatureResult> FeatureDistanceResults { get; set; } = new List<ISdcPlusMinusDistanceToleranceFeatureResult>();

		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}
}
