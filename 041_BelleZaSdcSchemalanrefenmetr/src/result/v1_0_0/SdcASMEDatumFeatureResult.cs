/*
 * Holds the result for one datum feature: the simulator feature applied, its math type and three
 * numeric ids, all required when read from JSON. Clone makes its own copies of the two object
 * members by calling ICloneable.Clone on each, and copies the ids by value. The companion
 * reference struct ties a prefixed text id to this result type. Its equality and hashing ignore
 * the prefix, so two references match whenever their text after the last colon matches.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;

/// <summary>
/// Result of the analysis of an ASME datum feature.
/// </summary>
[JsonObject]
public class SdcASMEDatumFeatureResult : ISdcASMEDatumFeatureResult
{
	[JsonIgnore]
	public const string SdcStaticJsonType = "lanrefen.metr.result:ASMEDatumFeatureResult-1.0.0";

	[JsonIgnore]
	public const string SdcBareTypeName = "ASMEDatumFeatureResult";

	/// <summary>
	/// Datum feature simulator that was applied to the actual datum feature.
	/// </summary>
	[JsonProperty("datumFeatureSimulator", Required = Required.Always)]
	public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature DatumFeatureSimulator { get; set; }

	/// <summary>
	/// Math type of the feature.
	/// </summary>
	[JsonProperty("featureMathType", Required = Required.Always)]
	public ISdcMathType FeatureMathType { get; set; } = new SdcMathType();

	/// <summary>
	/// Identifier of the feature.
	/// </summary>
	[JsonProperty("featureId", Required = Required.Always)]
	public ulong FeatureId { get; set; }

	/// <summary>
	/// Identifer of the datum.
	/// </summary>
	[JsonProperty("datumId", Required = Required.Always)]
	public ulong DatumId { get; set; }

	/// <summary>
	/// Identifier the related statistics.
	/// </summary>
	[JsonProperty("statisticsId", Required = Required.Always)]
	public ulong StatisticsId { get; set; }

	/// <summary>
	/// DatumFeatureSimulator and FeatureMathType must be non-null and implement ICloneable here.
	/// Otherwise the call throws NullReferenceException or InvalidCastException, because neither
	/// member is checked for null first.
	/// </summary>
	public virtual object Clone()
	{
		return new SdcASMEDatumFeatureResult
		{
			DatumFeatureSimulator = (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)((System.ICloneable)DatumFeatureSimulator).Clone(),
			FeatureMathType = (ISdcMathType)((System.ICloneable)FeatureMathType).Clone(),
			FeatureId = FeatureId,
			DatumId = DatumId,
			StatisticsId = StatisticsId,
		};
	}

	[JsonIgnore]
	public string SdcJsonType => SdcStaticJsonType;
}

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMEDatumFeatureResult__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMEDatumFeatureResult__Ref : ISdc__Ref
{
	public const string Knuckle = "ASMEDATUMFEATURERESULT";

	/// <summary>
	/// Links this reference type to the entity class it points to.
	/// </summary>
	public static readonly Type TypeReferredTo = typeof(SdcASMEDatumFeatureResult);


	/// <summary>
	/// The text passes through the string constructor, so an unprefixed value gets this type's
	/// prefix and a prefixed one is kept as it is.
	/// </summary>
	public static explicit operator SdcASMEDatumFeatureResult__Ref(Sdc__Ref source)
	{
		return new SdcASMEDatumFeatureResult__Ref(source.AsString);
	}

	/// <summary>
	/// Copies the full prefixed text without change.
	/// </summary>
	public static implicit operator Sdc__Ref(SdcASMEDatumFeatureResult__Ref source)
	{
		return new Sdc__Ref(source.AsString);
	}

	public SdcASMEDatumFeatureResult__Ref(string value)
	{
		if (value.Contains(":")) AsString = value;
		else AsString = $"{Knuckle}:{value}";
	}

	/// <summary>
	/// Uses the Guid's default hyphenated format, giving "ASMEDATUMFEATURERESULT:" followed by 36
	/// characters.
	/// </summary>
	public SdcASMEDatumFeatureResult__Ref(Guid source)
	{
		AsString = $"{Knuckle}:{source.ToString()}";
	}

	public SdcASMEDatumFeatureResult__Ref() : this(Guid.NewGuid()) { }

	public string AsString { get; init; }

	[JsonIgnore]
	public Guid AsGuid => Guid.Parse(GuidString);

	public string GuidString => AsString.Split(new[] { ':' }).Last();

	public override string ToString() => AsString;

	public static SdcASMEDatumFeatureResult__Ref Empty = new SdcASMEDatumFeatureResult__Ref(Guid.Empty);

	/// <summary>
	/// Compares suffixes only: "A:x" and "B:x" are equal even though their prefixes differ.
	/// </summary>
	public static bool operator ==(SdcASMEDatumFeatureResult__Ref lhs, SdcASMEDatumFeatureResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
	public static bool operator !=(SdcASMEDatumFeatureResult__Ref lhs, SdcASMEDatumFeatureResult__Ref rhs) => lhs.GuidString != rhs.GuidString;

	public bool Equals(SdcASMEDatumFeatureResult__Ref other) => GuidString == other.GuidString;

	public override bool Equals(object obj)
	{
		if (obj is SdcASMEDatumFeatureResult__Ref rhs)
			return Equals(rhs);
		return false;
	}

	/// <summary>
	/// Hashes the text after the last colon only, like equality.
	/// </summary>
	public override int GetHashCode() => GuidString.GetHashCode();

}
