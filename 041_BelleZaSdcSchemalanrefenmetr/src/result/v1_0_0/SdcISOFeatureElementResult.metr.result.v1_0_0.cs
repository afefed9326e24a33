/*
 * Holds the outcome of an ISO tolerance check on one element of a feature: a pass flag, the
 * measured value, the effective tolerance including bonus, optional features for the element, its
 * tolerance mid-zone and its containing manifold, a DrfMinimizationMathType and three required
 * ids. SdcISOFeatureResult collects these objects in its SubFeatureResults list. Clone copies the
 * flag, numbers and ids, clones each optional feature that is set, and always clones the math
 * type.
 */
using System;
using BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;
#pragma warning disable // Disable all warnings

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    [Newtonsoft.Json.JsonObject()]
    public class SdcISOFeatureElementResult : ISdcISOFeatureElementResult, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable
    {
        [Newtonsoft.Json.JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.metr.result:ISOFeatureElementResult-1.0.0";
        [Newtonsoft.Json.JsonIgnore()]
        public const string SdcBareTypeName = "ISOFeatureElementResult";

        public SdcISOFeatureElementResult()
        {
        }

        /// <summary>
        /// DrfMinimizationMathType is cloned with no null check, so it must be non-null and
        /// implement ICloneable; each optional feature must implement ICloneable when set.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcISOFeatureElementResult
            {
                InTolerance = InTolerance,
                MeasuredValue = MeasuredValue,
                EffectiveToleranceIncludingBonus = EffectiveToleranceIncludingBonus,
                ElementFeature = this.ElementFeature != null ? (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)((System.ICloneable)this.ElementFeature).Clone() : null,
                ToleranceMidZone = this.ToleranceMidZone != null ? (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)((System.ICloneable)this.ToleranceMidZone).Clone() : null,
                ElementFeatureContainingManifold = this.ElementFeatureContainingManifold != null ? (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)((System.ICloneable)this.ElementFeatureContainingManifold).Clone() : null,
                DrfMinimizationMathType = (ISdcMathType)((System.ICloneable)this.DrfMinimizationMathType).Clone(),
                FeatureId = FeatureId,
                ToleranceId = ToleranceId,
                StatisticsId = StatisticsId,
            };
        }

        /// <summary>
        /// Required in JSON; nothing in this class checks the flag against MeasuredValue or
        /// EffectiveToleranceIncludingBonus.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("inTolerance")]
        [Newtonsoft.Json.JsonRequired()]
        public bool InTolerance { get; set; }

        /// <summary>
        /// Both doubles are required, so a missing value fails deserialization instead of reading
        /// as 0.0.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("measuredValue")]
        [Newtonsoft.Json.JsonRequired()]
        public double MeasuredValue { get; set; }

        [Newtonsoft.Json.JsonProperty("effectiveToleranceIncludingBonus")]
        [Newtonsoft.Json.JsonRequired()]
        public double EffectiveToleranceIncludingBonus { get; set; }

        /// <summary>
        /// The three optional features start null and are written only once set.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("elementFeature", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature ElementFeature { get; set; } = default!;

        [Newtonsoft.Json.JsonProperty("toleranceMidZone", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature ToleranceMidZone { get; set; } = default!;

        [Newtonsoft.Json.JsonProperty("elementFeatureContainingManifold", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature ElementFeatureContainingManifold { get; set; } = default!;

        /// <summary>
        /// Required and non-null in JSON; the initial SdcMathType lets a code-built object
        /// serialize and clone without setup.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("drfMinimizationMathType")]
        [Newtonsoft.Json.JsonRequired()]
        public ISdcMathType DrfMinimizationMathType { get; set; } = new SdcMathType();

        /// <summary>
        /// Required ids: JSON lacking featureId, toleranceId or statisticsId fails to deserialize
        /// rather than defaulting to 0.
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
        /// Returns the constant tag and is ignored by JSON, so it is not written as a property.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore()]
        public string SdcJsonType 
        {
            get { return SdcStaticJsonType; }
        }
    }
}
