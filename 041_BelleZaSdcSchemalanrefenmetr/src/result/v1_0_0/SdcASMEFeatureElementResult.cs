using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;

/// <summary>
/// Information about a feature that was computed at a point in time.
/// </summary>
[JsonObject]
public class SdcASMEFeatureElementResult : ISdcASMEFeatureElementResult
{
	/// <summary>
	/// Fixed type tag for feature element results.
	/// </summary>
	[JsonIgnore]
	public const string SdcStaticJsonType = "lanrefen.metr.result:ASMEFeatureElementResult-1.0.0";

	[JsonIgnore]
	public const string SdcBareTypeName = "ASMEFeatureElementResult";

	/// <summary>
	/// Flag indicating whether this feature was in tolerance or not in tolerance.
	/// </summary>
	[JsonProperty("inTolerance", Required = Required.Always)]
	public bool InTolerance { get; set; }

	/// <summary>
	/// Measured tolerance value of the feature, if in tolerance.  Otherwise, nominal value.
	/// </summary>
	[JsonProperty("measuredValue", Required = Required.Always)]
	public double MeasuredValue { get; set; }

	/// <summary>
	/// Effective tolerance value including all body of feature, if in tolerance.
	/// </summary>
	[JsonProperty("effectiveToleranceIncludingBonus", Required = Required.Always)]
	public double EffectiveToleranceIncludingBonus { get; set; }

	/// <summary>
	/// Identifer of the feature simulator.
	/// </summary>
	[JsonProperty("elementFeature", NullValueHandling = NullValueHandling.Ignore)]
	public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature ElementFeature { get; set; }

	/// <summary>
	/// Identifier of the feature simulator.
	/// </summary>
	[JsonProperty("toleranceMidZone", NullValueHandling = NullValueHandling.Ignore)]
	public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature ToleranceMidZone { get; set; }

	/// <summary>
	/// Identifier of the feature simulator.
	/// </summary>
	[JsonProperty("elementFeatureContainingManifold", NullValueHandling = NullValueHandling.Ignore)]
	public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature ElementFeatureContainingManifold { get; set; }

	/// <summary>
	/// Math type used for feature simulator construction the minimizing form error related to the specified datum reference
	/// frame.
	/// </summary>
	[JsonProperty("featureMathType", Required = Required.Always)]
	public ISdcMathType FeatureMathType { get; set; } = new SdcMathType();

	/// <summary>
	/// Math type used to minimize for a particular datum reference frame.
	/// </summary>
	[JsonProperty("drfMinimizationMathType", Required = Required.Always)]
	public ISdcMathType DrfMinimizationMathType { get; set; } = new SdcMathType();

	/// <summary>
	/// Identifer of the feature.
	/// </summary>
	[JsonProperty("featureId", Required = Required.Always)]
	public ulong FeatureId { get; set; }

	/// <summary>
	/// Identifer of the tolerance.
	/// </summary>
	[JsonProperty("toleranceId", Required = Required.Always)]
	public ulong ToleranceId { get; set; }

	/// <summary>
	/// Identifier the related statistics.
	/// </summary>
	[JsonProperty("statisticsId", Required = Required.Always)]
	public ulong StatisticsId { get; set; }

	/// <summary>
	/// The three optional features are cloned only when non-null and otherwise stay null. Both math
	/// types are required to be non-null and ICloneable.
	/// </summary>
	public virtual object Clone()
	{
		return new SdcASMEFeatureElementResult
		{
			InTolerance = InTolerance,
			MeasuredValue = MeasuredValue,
			EffectiveToleranceIncludingBonus = EffectiveToleranceIncludingBonus,
			ElementFeature = ElementFeature != null ? (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)((System.ICloneable)ElementFeature).Clone() : null,
			ToleranceMidZone = ToleranceMidZone != null ? (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)((System.ICloneable)ToleranceMidZone).Clone() : null,
			ElementFeatureContainingManifold = ElementFeatureContainingManifold != null ? (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)((System.ICloneable)ElementFeatureContainingManifold).Clone() : null,
			FeatureMathType = (ISdcMathType)((System.ICloneable)FeatureMathType).Clone(),
			DrfMinimizationMathType = (ISdcMathType)((System.ICloneable)DrfMinimizationMathType).Clone(),
			FeatureId = FeatureId,
			ToleranceId = ToleranceId,
			StatisticsId = StatisticsId,
		};
	}

	/// <summary>
	/// Returns the static type tag.
	/// </summary>
	[JsonIgnore]
	public string SdcJsonType => SdcStaticJsonType;
}
