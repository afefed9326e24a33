/*
 * Defines a JSON-mapped composite tolerance result that groups geometric tolerance results under
 * one tolerance id, plus a text-backed reference struct that points to such results.
 * Newtonsoft.Json reads and writes the result through its property attributes, and Clone copies
 * the list container but not the items in it. The reference stores a prefixed text form and
 * compares only the part after the last colon.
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
/// ASME composite geometric tolerance result.
/// </summary>
[JsonObject]
public class SdcASMECompositeGeometricToleranceResult : ISdcASMECompositeGeometricToleranceResult
{
	/// <summary>
	/// Versioned type tag; SdcJsonType returns this same text for every instance.
	/// </summary>
	[JsonIgnore]
	public const string SdcStaticJsonType = "lanrefen.metr.result:ASMECompositeGeometricToleranceResult-1.0.0";

	[JsonIgnore]
	public const string SdcBareTypeName = "ASMECompositeGeometricToleranceResult";

	/// <summary>
	/// Geometric tolerance results.
	/// </summary>
	[JsonProperty("geometricToleranceResults", NullValueHandling = NullValueHandling.Ignore)]
	public List<ISdcASMEGeometricToleranceResult> GeometricToleranceResults { get; set; } = new List<ISdcASMEGeometricToleranceResult>();

	/// <summary>
	/// Shallow copy: ToList gives the clone its own list, so adding or removing results there
	/// leaves the original list unchanged, but both lists hold the same result objects. A list set
	/// to null makes ToList throw ArgumentNullException.
	/// </summary>
	public virtual object Clone()
	{
		return new SdcASMECompositeGeometricToleranceResult
		{
			GeometricToleranceResults = GeometricToleranceResults.ToList(),
			ToleranceId = ToleranceId,
		};
	}

	/// <summary>
	/// Identifier of this tolerance on the part program.
	/// </summary>
	[JsonProperty("toleranceId", Required = Required.Always)]
	public ulong ToleranceId { get; set; }

	[JsonIgnore]
	public string SdcJsonType => SdcStaticJsonType;
}

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcASMECompositeGeometricToleranceResult__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcASMECompositeGeometricToleranceResult__Ref : ISdc__Ref
{
	public const string Knuckle = "ASMECOMPOSITEGEOMETRICTOLERANCERESULT";

	public static readonly Type TypeReferredTo = typeof(SdcASMECompositeGeometricToleranceResult);


	public static explicit operator SdcASMECompositeGeometricToleranceResult__Ref(Sdc__Ref source)
	{
		return new SdcASMECompositeGeometricToleranceResult__Ref(source.AsString);
	}

	public static implicit operator Sdc__Ref(SdcASMECompositeGeometricToleranceResult__Ref source)
	{
		return new Sdc__Ref(source.AsString);
	}

	/// <summary>
	/// A value without a colon gets this type's prefix, so "1234" becomes
	/// "ASMECOMPOSITEGEOMETRICTOLERANCERESULT:1234". A value containing any colon is kept whole, so
	/// another type's prefix survives.
	/// </summary>
	public SdcASMECompositeGeometricToleranceResult__Ref(string value)
	{
		if (value.Contains(":")) AsString = value;
		else AsString = $"{Knuckle}:{value}";
	}

	public SdcASMECompositeGeometricToleranceResult__Ref(Guid source)
	{
		AsString = $"{Knuckle}:{source.ToString()}";
	}

	/// <summary>
	/// Each call gets a fresh random Guid; default(...) skips this constructor and leaves AsString
	/// null.
	/// </summary>
	public SdcASMECompositeGeometricToleranceResult__Ref() : this(Guid.NewGuid()) { }

	public string AsString { get; init; }

	/// <summary>
	/// Throws FormatException when the text after the last colon is not a Guid.
	/// </summary>
	[JsonIgnore]
	public Guid AsGuid => Guid.Parse(GuidString);

	/// <summary>
	/// Text after the last colon: "P:Q:abc" yields "abc", and a value with no colon yields the
	/// whole string.
	/// </summary>
	public string GuidString => AsString.Split(new[] { ':' }).Last();

	public override string ToString() => AsString;

	public static SdcASMECompositeGeometricToleranceResult__Ref Empty = new SdcASMECompositeGeometricToleranceResult__Ref(Guid.Empty);

	public static bool operator ==(SdcASMECompositeGeometricToleranceResult__Ref lhs, SdcASMECompositeGeometricToleranceResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
	public static bool operator !=(SdcASMECompositeGeometricToleranceResult__Ref lhs, SdcASMECompositeGeometricToleranceResult__Ref rhs) => lhs.GuidString != rhs.GuidString;

	public bool Equals(SdcASMECompositeGeometricToleranceResult__Ref other) => GuidString == other.GuidString;

	public override bool Equals(object obj)
	{
		if (obj is SdcASMECompositeGeometricToleranceResult__Ref rhs)
			return Equals(rhs);
		return false;
	}

	/// <summary>
	/// Hashes the text after the last colon only, like equality.
	/// </summary>
	public override int GetHashCode() => GuidString.GetHashCode();

}
