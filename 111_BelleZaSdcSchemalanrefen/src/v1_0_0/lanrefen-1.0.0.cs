/*
 * Defines a JSON-mapped record holding one millisecond count, with a constant type tag and a Clone
 * that copies the count. Its reference struct uses the same "PREFIX:id" scheme as the uq reference
 * structs: TIMESPAN is added to colon-free input, and equality uses only the text after the last
 * colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using SdcDecimal = System.Double;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.v1_0_0;

[JsonObject()]
public	class SdcTimeSpan
: ISdcTimeSpan, ISdcSerializable, ICloneable {
	[JsonIgnore]
	public new const string SdcStaticJsonType = "lanrefen:TimeSpan-1.0.0";
	[JsonIgnore]
	public new const string SdcBareTypeName = "TimeSpan";

	public	SdcTimeSpan() {}

	virtual public object Clone() {
		return new SdcTimeSpan() {
			TimespanMs = TimespanMs };
	}

	/// <summary>
	/// A double, so fractional milliseconds are allowed; JsonRequired makes "timespanMs" mandatory
	/// even though it defaults to 0.
	/// </summary>
	[JsonProperty("timespanMs")]
	[JsonRequired()]
	public	double TimespanMs { get; set; }

	[JsonIgnore]
	public new string SdcJsonType => SdcStaticJsonType;
}

/// <summary>
/// Represents a reference to a <see cref="SdcTimeSpan"/> component.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcTimeSpan__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public	readonly	struct	SdcTimeSpan__Ref : ISdc__Ref {

	public const string Knuckle = "TIMESPAN";

	public static explicit operator SdcTimeSpan__Ref(Sdc__Ref source) => new SdcTimeSpan__Ref(source.AsString);
	public static implicit operator Sdc__Ref(SdcTimeSpan__Ref source) => new Sdc__Ref(source.AsString);
	/// <summary>
	/// "abc" becomes "TIMESPAN:abc"; anything with a colon, including another type's prefix, is
	/// kept as given.
	/// </summary>
	public	SdcTimeSpan__Ref(string	value) {
		if (value.Contains(":"))
			AsString = value;
		else
			AsString = "TIMESPAN:" + value;
	}
	public	SdcTimeSpan__Ref(Guid	source) {
		AsString = "TIMESPAN:" + source.ToString();
	}
	public	SdcTimeSpan__Ref() : this(Guid.NewGuid()) {
	}
	public string AsString { get; init; }
	[JsonIgnore]
	public Guid AsGuid { get { return Guid.Parse(GuidString); } }
	public	string	GuidString =>
		AsString.Split(':').Last();
	public override string ToString() {
		return AsString;
	}

	/// <summary>
	/// Two references with different prefixes but the same last segment compare equal, and the
	/// comparison is case-sensitive.
	/// </summary>
	public static Boolean operator ==(SdcTimeSpan__Ref lhs, SdcTimeSpan__Ref rhs) {
		return lhs.GuidString == rhs.GuidString;
	}
	public static Boolean operator !=(SdcTimeSpan__Ref lhs, SdcTimeSpan__Ref rhs) {
		return lhs.GuidString != rhs.GuidString;
	}
	public bool Equals(SdcTimeSpan__Ref other) =>
		GuidString == other.GuidString;
	public override bool Equals(object obj) {
		if (obj is SdcTimeSpan__Ref t)
			return Equals(t);
		return false;
	}

	public override int GetHashCode() {
		return GuidString.GetHashCode();
	}

	/// <summary>
	/// Carries the TIMESPAN prefix because it goes through the Guid constructor.
	/// </summary>
	public static SdcTimeSpan__Ref Empty =
		new SdcTimeSpan__Ref (Guid.Empty);

	/// <summary>
	/// Provides a reference to the type represented by the <see cref="SdcTimeSpan"/> class.
	/// </summary>
	public static readonly Type TypeReferredTo = typeof(SdcTimeSpan);
}
