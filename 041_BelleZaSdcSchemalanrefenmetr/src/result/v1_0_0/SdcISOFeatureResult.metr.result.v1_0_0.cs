/*
 * Holds the outcome of an ISO tolerance on a whole feature: a pass flag, the measured value, the
 * effective tolerance including bonus, an optional MeasuredToNominalTransform and
 * AssociatedFeature, a DrfMinimizationMathType, three required ids, and the per-element results in
 * SubFeatureResults. Newtonsoft.Json maps it through the attribute names. Clone clones the
 * transform, feature and math type, but SubFeatureResults gets a new list of the same element
 * objects, so editing an element through the copy also changes it here.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;
#pragma warning disable // Disable all warnings

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    [Newtonsoft.Json.JsonObject()]
    public class SdcISOFeatureResult : ISdcISOFeatureResult, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable
    {
        [Newtonsoft.Json.JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.metr.result:ISOFeatureResult-1.0.0";
        [Newtonsoft.Json.JsonIgnore()]
        public const string SdcBareTypeName = "ISOFeatureResult";

        /// <summary>
        /// Starts empty; a null list is left out when written and a JSON null keeps the empty list.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("subFeatureResults", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.List<ISdcISOFeatureElementResult> SubFeatureResults { get; set; } = new System.Collections.Generic.List<ISdcISOFeatureElementResult>();

        /// <summary>
        /// Required and non-null in JSON; the initial SdcMathType gives Clone an object to copy.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("drfMinimizationMathType")]
        [Newtonsoft.Json.JsonRequired()]
        public ISdcMathType DrfMinimizationMathType { get; set; } = new SdcMathType();

        public SdcISOFeatureResult()
        {
        }

        /// <summary>
        /// Needs DrfMinimizationMathType non-null and ICloneable and SubFeatureResults non-null;
        /// the transform and feature may be null and then stay null on the copy.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcISOFeatureResult
            {
                InTolerance = InTolerance,
                MeasuredValue = MeasuredValue,
                EffectiveToleranceIncludingBonus = EffectiveToleranceIncludingBonus,
                MeasuredToNominalTransform = this.MeasuredToNominalTransform != null ? (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcMatrix4)((System.ICloneable)this.MeasuredToNominalTransform).Clone() : null,
                AssociatedFeature = this.AssociatedFeature != null ? (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)((System.ICloneable)this.AssociatedFeature).Clone() : null,
                SubFeatureResults = SubFeatureResults.ToList(),
                DrfMinimizationMathType = (ISdcMathType)((System.ICloneable)this.DrfMinimizationMathType).Clone(),
                FeatureId = FeatureId,
                ToleranceId = ToleranceId,
                StatisticsId = StatisticsId,
            };
        }

        /// <summary>
        /// Required: a missing inTolerance fails deserialization instead of reading as false.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("inTolerance")]
        [Newtonsoft.Json.JsonRequired()]
        public bool InTolerance { get; set; }

        /// <summary>
        /// Both doubles are required, so absent values fail rather than read as 0.0.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("measuredValue")]
        [Newtonsoft.Json.JsonRequired()]
        public double MeasuredValue { get; set; }

        [Newtonsoft.Json.JsonProperty("effectiveToleranceIncludingBonus")]
        [Newtonsoft.Json.JsonRequired()]
        public double EffectiveToleranceIncludingBonus { get; set; }

        /// <summary>
        /// This and AssociatedFeature start null and are omitted from the JSON while null.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("measuredToNominalTransform", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcMatrix4 MeasuredToNominalTransform { get; set; } = default!;

        [Newtonsoft.Json.JsonProperty("associatedFeature", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature AssociatedFeature { get; set; } = default!;

        /// <summary>
        /// The ids are required; JSON without any of them fails to deserialize.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("featureId")]
        [Newtonsoft.Json.JsonRequired()]
        public ulong FeatureId { get; set; }

        [Newtonsoft.Json.JsonProperty("toleranceId")]
        [Newtonsoft.Json.JsonRequired()]
        public ulong ToleranceId { get; set; }

        [Newtonsoft.Json.JsonProperty("statisticsId")]
        [Newtonsoft.Json.JsonRequired()]
        public ulong StatisticsId { get; set; }

        /// <summary>
        /// Ignored by JSON, so the constant tag is reached only through this property.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore()]
        public string SdcJsonType 
        {
            get { return SdcStaticJsonType; }
        }
    }
}
