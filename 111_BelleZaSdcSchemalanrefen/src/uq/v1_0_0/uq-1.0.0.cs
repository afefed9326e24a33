/*
 * Holds JSON-mapped record classes and, for most of them, a readonly reference struct. Each record
 * exposes its Newtonsoft.Json properties, a constant type tag that SdcJsonType returns, and a
 * Clone that builds a new instance from its fields. Each reference struct stores a "PREFIX:id"
 * string. Its constructors add the type's prefix only when the input has no colon, and equality,
 * hashing and AsGuid use just the text after the last colon. Conversions between reference structs
 * go through the string constructor, so a prefix that is already present carries over unchanged.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using SdcDecimal = System.Double;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

[JsonObject()]
public class SdcCoherentUnitSystem
: ISdcCoherentUnitSystem, ISdcSerializable, ICloneable {

	/// <summary>
	/// JsonRequired makes deserialization throw a JsonSerializationException when "name" is missing
	/// or null; the empty-string default only covers instances built in code.
	/// </summary>
	[JsonProperty("name")]
	[JsonRequired()]
	public	string	Name { get; set; } = "";
	/// <summary>
	/// NullValueHandling.Ignore applies when reading as well as writing, so a JSON null for
	/// "inherits" is skipped and the initializer's empty list stays in place for Clone's ToList to
	/// copy.
	/// </summary>
	[JsonProperty("inherits", NullValueHandling = NullValueHandling.Ignore)]
	public	List<string> Inherits { get; set; } = new List<string>();
	/// <summary>
	/// Values are typed as the ISdcExpression interface, so the map can hold any implementation of
	/// it; Clone copies this map's entries but not the objects they point to.
	/// </summary>
	[JsonProperty("quantityUnitMap")]
	public	Dictionary<string, ISdcExpression>	QuantityUnitMap { get; set; } = new Dictionary<string, ISdcExpression>();
	[JsonIgnore]
	public new const string SdcStaticJsonType = "lanrefen.uq:CoherentUnitSystem-1.0.0";
	[JsonIgnore]
	public new const string SdcBareTypeName = "CoherentUnitSystem";

	public	SdcCoherentUnitSystem() {}

	/// <summary>
	/// Inherits and QuantityUnitMap become new collections, so adding or removing entries on the
	/// copy leaves the original alone. The map values are the same expression objects, since the
	/// cast only changes the static type, so editing one in place shows in both. Notes is an
	/// immutable string, so sharing it needs no copy.
	/// </summary>
	virtual public object Clone() {
		return new SdcCoherentUnitSystem() {
			Name = Name,
			Inherits = Inherits.ToList(),
			QuantityUnitMap = QuantityUnitMap.ToDictionary(
				entry => entry.Key,
				entry => (ISdcExpression)entry.Value),
			Notes = this.Notes };
	}

	/// <summary>
	/// Informational notes about the item in question.
	/// </summary>
	[JsonProperty("notes", NullValueHandling = NullValueHandling.Ignore)]
	public String? Notes { get; set; } = null;

	/// <summary>
	/// Returns the constant rather than storing it, so every instance reports the same tag;
	/// JsonIgnore keeps it out of the written JSON.
	/// </summary>
	[JsonIgnore]
	public new string SdcJsonType => SdcStaticJsonType;
}

/// <summary>
/// Represents a reference to a <see cref="SdcCoherentUnitSystem"/> component.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcCoherentUnitSystem__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public	readonly	struct	SdcCoherentUnitSystem__Ref : ISdc__Ref {

	/// <summary>
	/// Holds the same text the constructors below prepend, but they spell it as their own literals,
	/// so a change to the prefix has to be made in all of them.
	/// </summary>
	public const string Knuckle = "COHERENTUNITSYSTEM";

	/// <summary>
	/// Both conversions pass AsString through the string constructor. A value containing a colon
	/// keeps its prefix: converting a Sdc__Ref whose string is "ENTITY:x" gives a reference whose
	/// AsString still begins "ENTITY:". Only a colon-free value gets COHERENTUNITSYSTEM: added.
	/// </summary>
	public static explicit operator SdcCoherentUnitSystem__Ref(Sdc__Ref source) => new SdcCoherentUnitSystem__Ref(source.AsString);
	public static implicit operator Sdc__Ref(SdcCoherentUnitSystem__Ref source) => new Sdc__Ref(source.AsString);
	/// <summary>
	/// Any colon anywhere counts as an existing prefix: "abc" becomes "COHERENTUNITSYSTEM:abc",
	/// while "X:abc" is stored as given. A null value throws from Contains.
	/// </summary>
	public	SdcCoherentUnitSystem__Ref(string	value) {
		if (value.Contains(":"))
			AsString = value;
		else
			AsString = "COHERENTUNITSYSTEM:" + value;
	}
	/// <summary>
	/// Guid.ToString() writes the lowercase hyphenated form, which is what GuidString later returns
	/// for references built here.
	/// </summary>
	public	SdcCoherentUnitSystem__Ref(Guid	source) {
		AsString = "COHERENTUNITSYSTEM:" + source.ToString();
	}
	/// <summary>
	/// Each call draws a fresh random GUID, so two references made this way differ.
	/// </summary>
	public	SdcCoherentUnitSystem__Ref() : this(Guid.NewGuid()) {
	}
	public string AsString { get; init; }
	[JsonIgnore]
	public Guid AsGuid { get { return Guid.Parse(GuidString); } }
	/// <summary>
	/// Takes the text after the last colon, so "A:B:c" gives "c"; a string without a colon,
	/// possible only through the init setter, is returned whole.
	/// </summary>
	public	string	GuidString =>
		AsString.Split(':').Last();
	public override string ToString() {
		return AsString;
	}

	/// <summary>
	/// Compares only GuidString, ordinal and case-sensitive, so the prefix is ignored and "X:abc"
	/// and "abc" give equal references. Case is not ignored: a reference built from an uppercase
	/// GUID string differs from one built from the same Guid value, even though their AsGuid values
	/// match.
	/// </summary>
	public static Boolean operator ==(SdcCoherentUnitSystem__Ref lhs, SdcCoherentUnitSystem__Ref rhs) {
		return lhs.GuidString == rhs.GuidString;
	}
	public static Boolean operator !=(SdcCoherentUnitSystem__Ref lhs, SdcCoherentUnitSystem__Ref rhs) {
		return lhs.GuidString != rhs.GuidString;
	}
	public bool Equals(SdcCoherentUnitSystem__Ref other) =>
		GuidString == other.GuidString;
	/// <summary>
	/// An object of another reference struct returns false here even when its GUID text matches,
	/// because the type test fails first.
	/// </summary>
	public override bool Equals(object obj) {
		if (obj is SdcCoherentUnitSystem__Ref t)
			return Equals(t);
		return false;
	}

	/// <summary>
	/// Hashing the same GuidString that equality compares keeps equal references in the same hash
	/// bucket regardless of prefix.
	/// </summary>
	public override int GetHashCode() {
		return GuidString.GetHashCode();
	}

	/// <summary>
	/// Built through the Guid constructor, so it carries this type's prefix and is equal to any
	/// reference of this type with the same last segment.
	/// </summary>
	public static SdcCoherentUnitSystem__Ref Empty =
		new SdcCoherentUnitSystem__Ref (Guid.Empty);

	/// <summary>
	/// Provides a reference to the type represented by the <see cref="SdcCoherentUnitSystem"/> class.
	/// </summary>
	public static readonly Type TypeReferredTo = typeof(SdcCoherentUnitSystem);
}
[JsonObject()]
public class SdcEntityDerived
: ISdcEntityDerived, ISdcSerializable, ICloneable {

	/// <summary>
	/// Required in JSON even though a fresh SdcExpression is supplied as the default for objects
	/// built in code.
	/// </summary>
	[JsonProperty("definition")]
	[JsonRequired()]
	public	ISdcExpression Definition { get; set; } = new SdcExpression();
	/// <summary>
	/// The 0 default does not satisfy JsonRequired: a document without "value" still fails to
	/// deserialize.
	/// </summary>
	[JsonProperty("value")]
	[JsonRequired()]
	public	double Value { get; set; } = 0;
	[JsonIgnore]
	public new const string SdcStaticJsonType = "lanrefen.uq:EntityDerived-1.0.0";
	[JsonIgnore]
	public new const string SdcBareTypeName = "EntityDerived";

	public	SdcEntityDerived() {}

	/// <summary>
	/// Unlike the unit system's map, Definition is copied through its own Clone, so the copy does
	/// not share the expression object; Value is a double and copies by value.
	/// </summary>
	virtual public object Clone() {
		return new SdcEntityDerived() {
			Definition = (ISdcExpression)this.Definition.Clone(),
			Value = Value };
	}

	[JsonIgnore]
	public new string SdcJsonType => SdcStaticJsonType;
}

/// <summary>
/// Represents a reference to a <see cref="SdcEntityDerived"/> component.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcEntityDerived__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public	readonly	struct	SdcEntityDerived__Ref : ISdc__Ref {

	/// <summary>
	/// Follows the same string, equality and conversion rules as SdcCoherentUnitSystem__Ref, with
	/// ENTITYDERIVED as the prefix added to colon-free input.
	/// </summary>
	public const string Knuckle = "ENTITYDERIVED";

	public static explicit operator SdcEntityDerived__Ref(Sdc__Ref source) => new SdcEntityDerived__Ref(source.AsString);
	public static implicit operator Sdc__Ref(SdcEntityDerived__Ref source) => new Sdc__Ref(source.AsString);
	public	SdcEntityDerived__Ref(string	value) {
		if (value.Contains(":"))
			AsString = value;
		else
			AsString = "ENTITYDERIVED:" + value;
	}
	public	SdcEntityDerived__Ref(Guid	source) {
		AsString = "ENTITYDERIVED:" + source.ToString();
	}
	public	SdcEntityDerived__Ref() : this(Guid.NewGuid()) {
	}
	public string AsString { get; init; }
	[JsonIgnore]
	public Guid AsGuid { get { return Guid.Parse(GuidString); } }
	public	string	GuidString =>
		AsString.Split(':').Last();
	public override string ToString() {
		return AsString;
	}

	public static Boolean operator ==(SdcEntityDerived__Ref lhs, SdcEntityDerived__Ref rhs) {
		return lhs.GuidString == rhs.GuidString;
	}
	public static Boolean operator !=(SdcEntityDerived__Ref lhs, SdcEntityDerived__Ref rhs) {
		return lhs.GuidString != rhs.GuidString;
	}
	public bool Equals(SdcEntityDerived__Ref other) =>
		GuidString == other.GuidString;
	public override bool Equals(object obj) {
		if (obj is SdcEntityDerived__Ref t)
			return Equals(t);
		return false;
	}

	public override int GetHashCode() {
		return GuidString.GetHashCode();
	}

	public static SdcEntityDerived__Ref Empty =
		new SdcEntityDerived__Ref (Guid.Empty);

	/// <summary>
	/// Provides a reference to the type represented by the <see cref="SdcEntityDerived"/> class.
	/// </summary>
	public static readonly Type TypeReferredTo = typeof(SdcEntityDerived);
}

/// <summary>
/// Represents a reference to a <see cref="ISdcEntity"/> component.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcEntity__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public	readonly	struct	SdcEntity__Ref : ISdc__Ref {

	/// <summary>
	/// Unlike the other reference structs here, TypeReferredTo is an interface type, ISdcEntity,
	/// not a record class. The string and equality rules are the same, with ENTITY as the added
	/// prefix.
	/// </summary>
	public const string Knuckle = "ENTITY";

	public static explicit operator SdcEntity__Ref(Sdc__Ref source) => new SdcEntity__Ref(source.AsString);
	public static implicit operator Sdc__Ref(SdcEntity__Ref source) => new Sdc__Ref(source.AsString);
	public	SdcEntity__Ref(string	value) {
		if (value.Contains(":"))
			AsString = value;
		else
			AsString = "ENTITY:" + value;
	}
	public	SdcEntity__Ref(Guid	source) {
		AsString = "ENTITY:" + source.ToString();
	}
	public	SdcEntity__Ref() : this(Guid.NewGuid()) {
	}
	public string AsString { get; init; }
	[JsonIgnore]
	public Guid AsGuid { get { return Guid.Parse(GuidString); } }
	public	string	GuidString =>
		AsString.Split(':').Last();
	public override string ToString() {
		return AsString;
	}

	public static Boolean operator ==(SdcEntity__Ref lhs, SdcEntity__Ref rhs) {
		return lhs.GuidString == rhs.GuidString;
	}
	public static Boolean operator !=(SdcEntity__Ref lhs, SdcEntity__Ref rhs) {
		return lhs.GuidString != rhs.GuidString;
	}
	public bool Equals(SdcEntity__Ref other) =>
		GuidString == other.GuidString;
	public override bool Equals(object obj) {
		if (obj is SdcEntity__Ref t)
			return Equals(t);
		return false;
	}

	public override int GetHashCode() {
		return GuidString.GetHashCode();
	}

	public static SdcEntity__Ref Empty =
		new SdcEntity__Ref (Guid.Empty);

	/// <summary>
	/// Provides a reference to the type represented by the <see cref="ISdcEntity"/> class.
	/// </summary>
	public static readonly Type TypeReferredTo = typeof(ISdcEntity);
}
[JsonObject()]
public class SdcExpression
: ISdcExpression, ISdcSerializable, ISdcReference, ICloneable {

	/// <summary>
	/// Holds the expression as raw text; nothing here parses or checks it, and JsonRequired rejects
	/// a document where it is missing or null.
	/// </summary>
	[JsonProperty("expression")]
	[JsonRequired()]
	public	string	Expression { get; set; } = "";
	[JsonIgnore]
	public new const string SdcStaticJsonType = "lanrefen.uq:Expression-1.0.0";
	[JsonIgnore]
	public new const string SdcBareTypeName = "Expression";

	public	SdcExpression() {}

	/// <summary>
	/// Copying the one string is a full copy, since strings are immutable.
	/// </summary>
	virtual public object Clone() {
		return new SdcExpression() {
			Expression = Expression };
	}

	[JsonIgnore]
	public new string SdcJsonType => SdcStaticJsonType;
}

/// <summary>
/// Represents a reference to a <see cref="SdcExpression"/> component.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcExpression__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public	readonly	struct	SdcExpression__Ref : ISdc__Ref {

	public const string Knuckle = "EXPRESSION";

	/// <summary>
	/// Besides the Sdc__Ref pair, this struct converts to and from SdcReference__Ref, matching
	/// SdcExpression's ISdcReference interface. Like the others, these pass AsString through
	/// unchanged when it has a colon.
	/// </summary>
	public static explicit operator SdcExpression__Ref(SdcReference__Ref source) => new SdcExpression__Ref(source.AsString);
	public static implicit operator SdcReference__Ref(SdcExpression__Ref source) => new SdcReference__Ref(source.AsString);
	public static explicit operator SdcExpression__Ref(Sdc__Ref source) => new SdcExpression__Ref(source.AsString);
	public static implicit operator Sdc__Ref(SdcExpression__Ref source) => new Sdc__Ref(source.AsString);
	public	SdcExpression__Ref(string	value) {
		if (value.Contains(":"))
			AsString = value;
		else
			AsString = "EXPRESSION:" + value;
	}
	public	SdcExpression__Ref(Guid	source) {
		AsString = "EXPRESSION:" + source.ToString();
	}
	public	SdcExpression__Ref() : this(Guid.NewGuid()) {
	}
	public string AsString { get; init; }
	[JsonIgnore]
	public Guid AsGuid { get { return Guid.Parse(GuidString); } }
	public	string	GuidString =>
		AsString.Split(':').Last();
	public override string ToString() {
		return AsString;
	}

	public static Boolean operator ==(SdcExpression__Ref lhs, SdcExpression__Ref rhs) {
		return lhs.GuidString == rhs.GuidString;
	}
	public static Boolean operator !=(SdcExpression__Ref lhs, SdcExpression__Ref rhs) {
		return lhs.GuidString != rhs.GuidString;
	}
	public bool Equals(SdcExpression__Ref other) =>
		GuidString == other.GuidString;
	public override bool Equals(object obj) {
		if (obj is SdcExpression__Ref t)
			return Equals(t);
		return false;
	}

	public override int GetHashCode() {
		return GuidString.GetHashCode();
	}

	public static SdcExpression__Ref Empty =
		new SdcExpression__Ref (Guid.Empty);

	/// <summary>
	/// Provides a reference to the type represented by the <see cref="SdcExpression"/> class.
	/// </summary>
	public static readonly Type TypeReferredTo = typeof(SdcExpression);
}
[JsonObject()]
public	class	SdcFunctionBinaryLog
: ISdcFunctionBinaryLog, ISdcSerializable, ISdcFunction, ICloneable {

	public	SdcFunctionBinaryLog() {}

	virtual public object Clone() {
		return new SdcFunctionBinaryLog() {
			Multiplier = Multiplier };
	}

	/// <summary>
	/// No initializer, so Multiplier is 0 until set; JsonRequired still makes "multiplier"
	/// mandatory when reading.
	/// </summary>
	[JsonProperty("multiplier")]
	[JsonRequired()]
	public	double Multiplier { get; set; }
	[JsonIgnore]
	public new const string SdcStaticJsonType = "lanrefen.uq:FunctionBinaryLog-1.0.0";
	[JsonIgnore]
	public new const string SdcBareTypeName = "FunctionBinaryLog";

	[JsonIgnore]
	public new string SdcJsonType => SdcStaticJsonType;
}

/// <summary>
/// Represents a reference to a <see cref="SdcFunctionBinaryLog"/> component.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFunctionBinaryLog__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public	readonly	struct	SdcFunctionBinaryLog__Ref : ISdc__Ref {

	public const string Knuckle = "FUNCTIONBINARYLOG";

	/// <summary>
	/// Adds conversions to and from SdcFunction__Ref, the reference type matching the ISdcFunction
	/// interface this class implements. The incoming AsString goes to the string constructor, so a
	/// prefix it already has is kept.
	/// </summary>
	public static explicit operator SdcFunctionBinaryLog__Ref(SdcFunction__Ref source) => new SdcFunctionBinaryLog__Ref(source.AsString);
	public static implicit operator SdcFunction__Ref(SdcFunctionBinaryLog__Ref source) => new SdcFunction__Ref(source.AsString);
	public static explicit operator SdcFunctionBinaryLog__Ref(Sdc__Ref source) => new SdcFunctionBinaryLog__Ref(source.AsString);
	public static implicit operator Sdc__Ref(SdcFunctionBinaryLog__Ref source) => new Sdc__Ref(source.AsString);
	public	SdcFunctionBinaryLog__Ref(string	value) {
		if (value.Contains(":"))
			AsString = value;
		else
			AsString = "FUNCTIONBINARYLOG:" + value;
	}
	public	SdcFunctionBinaryLog__Ref(Guid	source) {
		AsString = "FUNCTIONBINARYLOG:" + source.ToString();
	}
	public	SdcFunctionBinaryLog__Ref() : this(Guid.NewGuid()) {
	}
	public string AsString { get; init; }
	[JsonIgnore]
	public Guid AsGuid { get { return Guid.Parse(GuidString); } }
	public	string	GuidString =>
		AsString.Split(':').Last();
	public override string ToString() {
		return AsString;
	}

	public static Boolean operator ==(SdcFunctionBinaryLog__Ref lhs, SdcFunctionBinaryLog__Ref rhs) {
		return lhs.GuidString == rhs.GuidString;
	}
	public static Boolean operator !=(SdcFunctionBinaryLog__Ref lhs, SdcFunctionBinaryLog__Ref rhs) {
		return lhs.GuidString != rhs.GuidString;
	}
	public bool Equals(SdcFunctionBinaryLog__Ref other) =>
		GuidString == other.GuidString;
	public override bool Equals(object obj) {
		if (obj is SdcFunctionBinaryLog__Ref t)
			return Equals(t);
		return false;
	}

	public override int GetHashCode() {
		return GuidString.GetHashCode();
	}

	public static SdcFunctionBinaryLog__Ref Empty =
		new SdcFunctionBinaryLog__Ref (Guid.Empty);

	/// <summary>
	/// Provides a reference to the type represented by the <see cref="SdcFunctionBinaryLog"/> class.
	/// </summary>
	public static readonly Type TypeReferredTo = typeof(SdcFunctionBinaryLog);
}
[JsonObject()]
public	class	SdcFunctionCommonLog
: ISdcFunctionCommonLog, ISdcSerializable, ISdcFunction, ICloneable {

	public	SdcFunctionCommonLog() {}

	virtual public object Clone() {
		return new SdcFunctionCommonLog() {
			Multiplier = Multiplier };
	}

	[JsonProperty("multiplier")]
	[JsonRequired()]
	public	double Multiplier { get; set; }
	[JsonIgnore]
	public new const string SdcStaticJsonType = "lanrefen.uq:FunctionCommonLog-1.0.0";
	[JsonIgnore]
	public new const string SdcBareTypeName = "FunctionCommonLog";

	[JsonIgnore]
	public new string SdcJsonType => SdcStaticJsonType;
}

/// <summary>
/// Represents a reference to a <see cref="SdcFunctionCommonLog"/> component.
/// </summary>
[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFunctionCommonLog__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public	readonly	struct	SdcFunctionCommonLog__Ref : ISdc__Ref {

	public const string Knuckle = "FUNCTIONCOMMONLOG";

	/// <summary>
	/// Same pair of SdcFunction__Ref conversions as the binary log reference, again passing
	/// AsString to the string constructor so any existing prefix is kept.
	/// </summary>
	public static explicit operator SdcFunctionCommonLog__Ref(SdcFunction__Ref source) => new SdcFunctionCommonLog__Ref(source.AsString);
	public static implicit operator SdcFunction__Ref(SdcFunctionCommonLog__Ref source) => new SdcFunction__Ref(source.AsString);
	public static explicit operator SdcFunctionCommonLog__Ref(Sdc__Ref source) => new SdcFunctionCommonLog__Ref(source.AsString);
	public static implicit operator Sdc__Ref(SdcFunctionCommonLog__Ref source) => new Sdc__Ref(source.AsString);
	public	SdcFunctionCommonLog__Ref(string	value) {
		if (value.Contains(":"))
			AsString = value;
		else
			AsString = "FUNCTIONCOMMONLOG:" + value;
	}
	public	SdcFunctionCommonLog__Ref(Guid	source) {
		AsString = "FUNCTIONCOMMONLOG:" + source.ToString();
	}
	public	SdcFunctionCommonLog__Ref() : this(Guid.NewGuid()) {
	}
	public string AsString { get; init; }
	[JsonIgnore]
	public Guid AsGuid { get { return Guid.Parse(GuidString); } }
	public	string	GuidString =>
		AsString.Split(':').Last();
	public override string ToString() {
		return AsString;
	}

	public static Boolean operator ==(SdcFunctionCommonLog__Ref lhs, SdcFunctionCommonLog__Ref rhs) {
		return lhs.GuidString == rhs.GuidString;
	}
	public static Boolean operator !=(SdcFunctionCommonLog__Ref lhs, SdcFunctionCommonLog__Ref rhs) {
		return lhs.GuidString != rhs.GuidString;
	}
	public bool Equals(SdcFunctionCommonLog__Ref other) =>
		GuidString == other.GuidString;
	public override bool Equals(object obj) {
		if (obj is SdcFunctionCommonLog__Ref t)
			return Equals(t);
		return false;
	}

	public override int GetHashCode() {
		return GuidString.GetHashCode();
	}

	public static SdcFunctionCommonLog__Ref Empty =
		new SdcFunctionCommonLog__Ref (Guid.Empty);

	/// <summary>
	/// Provides a reference to the type represented by the <see cref="SdcFunctionCommonLog"/> class.
	/// </summary>
	public static readonly Type TypeReferredTo = typeof(SdcFunctionCommonLog);
}
[JsonObject()]
public	class	SdcFunctionNaturalLog
: ISdcFunctionNaturalLog, ISdcSerializable, ISdcFunction, ICloneable {

	public	SdcFunctionNaturalLog() {}

	virtual public object Clone() {
		return new SdcFunctionNaturalLog() {
			Multiplier = Multiplier };
	}

	/// <summary>
	/// Like the other two function records, its only data is Multiplier, which is required in JSON
	/// and is 0 when built in code without a value.
	/// </summary>
	[JsonProperty("multiplier")]
	[JsonRequired()]
	public	double Multiplier { get; set; }
	[JsonIgnore]
	public new const string SdcStaticJsonType = "lanrefen.uq:FunctionNaturalLog-1.0.0";
	[JsonIgnore]
	public new const string SdcBareTypeName = "FunctionNaturalLog";

	[JsonIgnore]
	public new string SdcJsonType => SdcStaticJsonType;
}
