/*
 * Records the outcome of a distance tolerance, measured on one considered feature against a datum
 * feature. It holds the pass flag, the nominal and limits, each measured value with their minimum
 * and maximum, the datum feature's result and the considered feature's measured points. The scalar
 * and datum properties are JsonRequired, so deserializing fails when any of them is missing or
 * null. The two lists start empty and are dropped from the JSON when null.
 */
namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
	using System;
	using System.Linq;
	using System.Collections.Generic;
	using global::Newtonsoft.Json;
	using BelleZa.SdcSchema.lanrefen.generated;

    [JsonObject]
	public class SdcPlusMinusDistanceToleranceFeatureResult : ISdcPlusMinusDistanceToleranceFeatureResult, ISdcSerializable, ICloneable
	{
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.metr.result:PlusMinusDistanceToleranceFeatureResult-1.0.0";

		[JsonIgnore]
		public const string SdcBareTypeName = "PlusMinusDistanceToleranceFeatureResult";

		public SdcPlusMinusDistanceToleranceFeatureResult()
		{
		}

		/// <summary>
		/// The lists are rebuilt with ToList, so the doubles become independent while the
		/// ISdcVector3 points stay the same objects. DatumFeature is cloned through ICloneable and
		/// must be non-null.
		/// </summary>
		public virtual object Clone()
		{
			var clone = new SdcPlusMinusDistanceToleranceFeatureResult
			{
				                ToleranceId = this.ToleranceId,
				                InTolerance = this.InTolerance,
				                MeasuredValues = this.MeasuredValues.ToList(),
				                MinMeasuredValue = this.MinMeasuredValue,
				                MaxMeasuredValue = this.MaxMeasuredValue,
				                Nominal = this.Nominal,
				                UpperLimit = this.UpperLimit,
				                LowerLimit = this.LowerLimit,
				                ConsideredFeatureId = this.ConsideredFeatureId,
				                DatumFeatureId = this.DatumFeatureId,
				                DatumFeature = (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)((ICloneable)this.DatumFeature).Clone(),
				                ConsideredFeatureMeasuredPoints = this.ConsideredFeatureMeasuredPoints.ToList(),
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
		/// MinMeasuredValue and MaxMeasuredValue are stored as given. Nothing here derives them
		/// from MeasuredValues, so they can disagree with it.
		/// </summary>
		[JsonProperty("minMeasuredValue")]
		[JsonRequired]
		public Double MinMeasuredValue { get; set; }
		[JsonProperty("maxMeasuredValue")]
		[JsonRequired]
		public Double MaxMeasuredValue { get; set; }
		[JsonProperty("nominal")]
		[JsonRequired]
		public Double Nominal { get; set; }
		[JsonProperty("upperLimit")]
		[JsonRequired]
		public Double UpperLimit { get; set; }
		[JsonProperty("lowerLimit")]
		[JsonRequired]
		public Double LowerLimit { get; set; }
		/// <summary>
		/// ConsideredFeatureId has no matching feature object here; only the datum side carries its
		/// feature result.
		/// </summary>
		[JsonProperty("consideredFeatureId")]
		[JsonRequired]
		public UInt64 ConsideredFeatureId { get; set; }
		[JsonProperty("datumFeatureId")]
		[JsonRequired]
		public UInt64 DatumFeatureId { get; set; }
		[JsonProperty("datumFeature")]
		[JsonRequired]
		public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature DatumFeature { get; set; }
		[JsonProperty("consideredFeatureMeasuredPoints", NullValueHandling = NullValueHandling.Ignore)]
		public List<BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3> ConsideredFeatureMeasuredPoints { get; set; } = new List<BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3>();

		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
	}
}
