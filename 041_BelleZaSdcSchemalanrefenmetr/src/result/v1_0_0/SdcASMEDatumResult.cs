/*
 * Represents a datum result: a required datum id and a list of the results for that datum's
 * features. Newtonsoft.Json maps the properties by their attribute names. When the list's JSON
 * value is null or absent, the list keeps its empty default. The reference struct stores a
 * prefixed id string and treats two references as equal when the parts after the last colon match.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;

/// <summary>
/// Datum result including datum feature results.
/// </summary>
[JsonObject]
public class SdcASMEDatumResult : ISdcASMEDatumResult
{
	[JsonIgnore]
	public const string SdcStaticJsonType = "lanrefen.metr.result:ASMEDatumResult-1.0.0";

	[JsonIgnore]
	public const string SdcBareTypeName = "ASMEDatumResult";

	/// <summary>
	/// Results for each of the datum features associated with this datum.
	/// </summary>
	[JsonProperty("datumFeatureResults", NullValueHandling = NullValueHandling.Ignore)]
	public List<ISdcASMEDatumFeatureResult> DatumFeatureResults { get; set; } = new List<ISdcASMEDatumFeatureResult>();

	/// <summary>
	/// New list, same datum feature result objects, so editing an item through the clone also
	/// changes the original. Only DatumId is a plain value copy.
	/// </summary>
	public virtual object Clone()
	{
		return new SdcASMEDatumResult
		{
			DatumFeatureResults = DatumFeatureResults.ToList(),
			DatumId = DatumId,
		};
	}

	/// <summary>
	/// Datum identifier.
	/// </summary>
	[JsonProperty("datumId", Required = Required.Always)]
	public ulong DatumId { get; set; }

	[JsonIgnore]
	public string SdcJsonType => SdcStaticJsonType;
}

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMEDatumResult__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMEDatumResult__Ref : ISdc__Ref
{
	public const string Knuckle = "ASMEDATUMRESULT";

	public static readonly Type TypeReferredTo = typeof(SdcASMEDatumResult);


	public static explicit operator SdcASMEDatumResult__Ref(Sdc__Ref source)
	{
		return new SdcASMEDatumResult__Ref(source.AsString);
	}

	public static implicit operator Sdc__Ref(SdcASMEDatumResult__Ref source)
	{
		return new Sdc__Ref(source.AsString);
	}

	/// <summary>
	/// A null value makes Contains throw NullReferenceException.
	/// </summary>
	public SdcASMEDatumResult__Ref(string value)
	{
		if (value.Contains(":")) AsString = value;
		else AsString = $"{Knuckle}:{value}";
	}

	public SdcASMEDatumResult__Ref(Guid source)
	{
		AsString = $"{Knuckle}:{source.ToString()}";
	}

	public SdcASMEDatumResult__Ref() : this(Guid.NewGuid()) { }

	public string AsString { get; init; }

	[JsonIgnore]
	public Guid AsGuid => Guid.Parse(GuidString);

	public string GuidString => AsString.Split(new[] { ':' }).Last();

	public override string ToString() => AsString;

	/// <summary>
	/// Built from Guid.Empty. It equals any reference whose text after the last colon matches its
	/// own, whatever that reference's prefix.
	/// </summary>
	public static SdcASMEDatumResult__Ref Empty = new SdcASMEDatumResult__Ref(Guid.Empty);

	public static bool operator ==(SdcASMEDatumResult__Ref lhs, SdcASMEDatumResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
	public static bool operator !=(SdcASMEDatumResult__Ref lhs, SdcASMEDatumResult__Ref rhs) => lhs.GuidString != rhs.GuidString;

	public bool Equals(SdcASMEDatumResult__Ref other) => GuidString == other.GuidString;

	/// <summary>
	/// Returns false for null and for any other type, including Sdc__Ref, even when the text is the
	/// same.
	/// </summary>
	public override bool Equals(object obj)
	{
		if (obj is SdcASMEDatumResult__Ref rhs)
			return Equals(rhs);
		return false;
	}

	/// <summary>
	/// Hashes the text after the last colon only, like equality.
	/// </summary>
	public override int GetHashCode() => GuidString.GetHashCode();

}
