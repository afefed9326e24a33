/*
 * Carries the outcome of checking one angle tolerance between two features: the nominal, the
 * limits, the measured value, the pass flag, and both features' ids and results. Every property
 * serializes under a camel-case key and is JsonRequired, so deserializing fails when any key is
 * missing or null. Clone builds a copy whose feature results are separate objects from the
 * original's.
 */
namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
	using System;
	using global::Newtonsoft.Json;
	using BelleZa.SdcSchema.lanrefen.generated;

    [JsonObject]
	public class SdcPlusMinusAngleToleranceFeatureResult : ISdcPlusMinusAngleToleranceFeatureResult, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.result:PlusMinusAngleToleranceFeatureResult-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "PlusMinusAngleToleranceFeatureResult";

		public SdcPlusMinusAngleToleranceFeatureResult()
		{
		}

		/// <summary>
		/// Scalars are copied by value, and both feature results are cloned through ICloneable.
		/// Each must therefore be non-null and implement ICloneable, or Clone throws, and the copy
		/// shares neither feature object with the original.
		/// </summary>
		public virtual object Clone()
		{
			var clone = new SdcPlusMinusAngleToleranceFeatureResult
			{
				                ToleranceId = this.ToleranceId,
				                InTolerance = this.InTolerance,
				                Nominal = this.Nominal,
				                UpperLimit = this.UpperLimit,
				                LowerLimit = this.LowerLimit,
				                MeasuredValue = this.MeasuredValue,
				                Feature1Id = this.Feature1Id,
				                Feature2Id = this.Feature2Id,
				                Feature1Result = (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)((ICloneable)this.Feature1Result).Clone(),
				                Feature2Result = (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)((ICloneable)this.Feature2Result).Clone(),
			};
            return clone;
		}
		[JsonProperty("toleranceId")]
		[JsonRequired]
		public UInt64 ToleranceId { get; set; }
		[JsonProperty("inTolerance")]
		[JsonRequired]
		public Boolean InTolerance { get; set; }
		[JsonProperty("nominal")]
		[JsonRequired]
		public Double Nominal { get; set; }
		[JsonProperty("upperLimit")]
		[JsonRequired]
		public Double UpperLimit { get; set; }
		[JsonProperty("lowerLimit")]
		[JsonRequired]
		public Double LowerLimit { get; set; }
		[JsonProperty("measuredValue")]
		[JsonRequired]
		public Double MeasuredValue { get; set; }
		/// <summary>
		/// Feature1Id and Feature2Id are stored apart from Feature1Result and Feature2Result, and
		/// nothing here checks that they agree.
		/// </summary>
		[JsonProperty("feature1Id")]
		[JsonRequired]
		public UInt64 Feature1Id { get; set; }
		[JsonProperty("feature2Id")]
		[JsonRequired]
		public UInt64 Feature2Id { get; set; }
		[JsonProperty("feature1Result")]
		[JsonRequired]
		public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature Feature1Result { get; set; }
		[JsonProperty("feature2Result")]
		[JsonRequired]
		public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature Feature2Result { get; set; }

		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}
}
