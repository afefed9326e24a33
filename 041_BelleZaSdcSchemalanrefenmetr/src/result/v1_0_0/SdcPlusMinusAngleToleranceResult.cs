/*
 * Collects the outcome of an angle tolerance: its id, pass flag, nominal and limits, the measured
 * values, and the feature-level results in FeatureAngleResults. The scalar properties are
 * JsonRequired, while the two lists start empty and are left out of the JSON when null.
 */
namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
	using System;
	using System.Linq;
	using System.Collections.Generic;
	using global::Newtonsoft.Json;
	using BelleZa.SdcSchema.lanrefen.generated;

    [JsonObject]
	public class SdcPlusMinusAngleToleranceResult : ISdcPlusMinusAngleToleranceResult, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.result:PlusMinusAngleToleranceResult-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "PlusMinusAngleToleranceResult";

		public SdcPlusMinusAngleToleranceResult()
		{
		}

		/// <summary>
		/// MeasuredValues gets a new list of doubles that is fully separate. FeatureAngleResults
		/// gets a new list that holds the same result objects, so editing an element shows in both
		/// copies. A null list makes ToList throw.
		/// </summary>
		public virtual object Clone()
		{
			var clone = new SdcPlusMinusAngleToleranceResult
			{
				                ToleranceId = this.ToleranceId,
				                InTolerance = this.InTolerance,
				                UpperLimit = this.UpperLimit,
				                LowerLimit = this.LowerLimit,
				                Nominal = this.Nominal,
				                MeasuredValues = this.MeasuredValues.ToList(),
				                FeatureAngleResults = this.FeatureAngleResults.ToList(),
			};
            return clone;
		}
		[JsonProperty("toleranceId")]
		[JsonRequired]
		public UInt64 ToleranceId { get; set; }
		[JsonProperty("inTolerance")]
		[JsonRequired]
		public Boolean InTolerance { get; set; }
		[JsonProperty("upperLimit")]
		[JsonRequired]
		public Double UpperLimit { get; set; }
		[JsonProperty("lowerLimit")]
		[JsonRequired]
		public Double LowerLimit { get; set; }
		[JsonProperty("nominal")]
		[JsonRequired]
		public Double Nominal { get; set; }
		/// <summary>
		/// Null is ignored both when writing and when reading, so a JSON null keeps the empty list
		/// set here.
		/// </summary>
		[JsonProperty("measuredValues", NullValueHandling = NullValueHandling.Ignore)]
		public List<Double> MeasuredValues { get; set; } = new List<Double>();
		[JsonProperty("featureAngleResults", NullValueHandling = NullValueHandling.Ignore)]
		public List<ISdcPlusMinusAngleToleranceFeatureResult> FeatureAngleResults { get; set; } = new List<ISdcPlusMinusAngleToleranceFeatureResult>();

		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}
}
