/*
 * Defines three reference structs and two data classes. Each reference wraps a string of the form
 * PREFIX:id, and its constructor adds its own prefix only when the input has no colon. Equality
 * and hashing look only at the text after the last colon. Implicit operators widen a Bool or Bools
 * reference to SdcAbstract__Ref or Sdc__Ref, and explicit operators narrow back. Every conversion
 * rebuilds the target from AsString, so the prefix the value first received is kept. The data
 * classes carry a required name and optional values that JSON output leaves out when null, and
 * their Clone methods give each copy its own lists.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using Newtonsoft.Json;
using System.ComponentModel;
namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcAbstract__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcAbstract__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    /// <summary>
    /// The constructors below write this prefix as a literal rather than reading this constant, so
    /// changing the prefix means editing all three places.
    /// </summary>
    public const string Knuckle = "ABSTRACT";

    /// <summary>
    /// Narrowing does not check or replace the prefix: a source whose AsString is "BOOL:x" yields
    /// an SdcAbstract__Ref whose AsString is still "BOOL:x".
    /// </summary>
    public static explicit operator SdcAbstract__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcAbstract__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcAbstract__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    /// <summary>
    /// A string with any colon is stored unchanged; otherwise the prefix is added, so "abc" becomes
    /// "ABSTRACT:abc". A null value throws NullReferenceException at Contains.
    /// </summary>
    public SdcAbstract__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
            return;
        }
        AsString = "ABSTRACT" + ":" + value;
    }
    /// <summary>
    /// Guid.ToString() uses the hyphenated lower-case form, which has no colon, so GuidString later
    /// recovers exactly this text.
    /// </summary>
    public SdcAbstract__Ref(System.Guid source) => AsString = "ABSTRACT" + ":" + source.ToString();
    /// <summary>
    /// Each call to new SdcAbstract__Ref() gets a fresh random Guid, so two such references never
    /// compare equal.
    /// </summary>
    public SdcAbstract__Ref() : this(System.Guid.NewGuid()) { }
	public string AsString { get; init; }
    [Newtonsoft.Json.JsonIgnore]
    public System.Guid AsGuid { get => System.Guid.Parse(GuidString); }
    /// <summary>
    /// With several colons, only the last segment counts: "A:B:c" gives "c".
    /// </summary>
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => AsString;
    /// <summary>
    /// The prefix is ignored, so "ABSTRACT:abc" equals "BOOL:abc" here. The comparison is ordinal
    /// on text, so upper-case and lower-case spellings of the same GUID are unequal.
    /// </summary>
    public static bool operator ==(SdcAbstract__Ref lhs, SdcAbstract__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcAbstract__Ref lhs, SdcAbstract__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcAbstract__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object obj)
    {
        // Only an exact SdcAbstract__Ref matches. A boxed SdcBool__Ref with the same id returns
        // false unless it is converted first.
        if (obj is SdcAbstract__Ref other) return Equals(other);
        return false;
    }
    /// <summary>
    /// The hash is built from GuidString alone, matching Equals, so references that differ only in
    /// prefix share a hash bucket.
    /// </summary>
    public override int GetHashCode() => GuidString.GetHashCode();
    /// <summary>
    /// Built from Guid.Empty through the Guid constructor, so its AsString carries the ABSTRACT
    /// prefix.
    /// </summary>
    public static SdcAbstract__Ref Empty = new SdcAbstract__Ref(System.Guid.Empty);
    /// <summary>
    /// Points at an interface rather than a class, unlike the Bool and Bools references.
    /// </summary>
    public static readonly System.Type TypeReferredTo = typeof(ISdcAbstract);
}
}

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
[JsonObject]
public class SdcBool : ISdcBool
{
    /// <summary>
    /// Required.Always makes Newtonsoft reject JSON where "name" is missing or null.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("name", Required=Newtonsoft.Json.Required.Always)]
    public string Name { get; set; } = "";

    /// <summary>
    /// Both fields are values or immutable strings, so this copy shares nothing mutable with the
    /// original.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcBool() {
            Value = Value,
            Name = Name
        };
    }

    /// <summary>
    /// A null Value is left out of serialized JSON instead of being written as null.
    /// </summary>
    [Newtonsoft.Json.JsonProperty("value", NullValueHandling=NullValueHandling.Ignore)]
    public bool? Value { get; set; }

    [JsonIgnore]
    public string SdcJsonType { get => SdcStaticJsonType; }
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.ds:Bool-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "Bool";
}
}

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
[JsonObject]
public class SdcBools : ISdcBools
{
    [Newtonsoft.Json.JsonProperty("value", NullValueHandling=NullValueHandling.Ignore)]
    public List<bool> Value { get; set; } = new List<bool>();
    [Newtonsoft.Json.JsonProperty("shape", NullValueHandling=NullValueHandling.Ignore)]
    public List<int> Shape { get; set; } = new List<int>();
    [Newtonsoft.Json.JsonProperty("name", Required=Newtonsoft.Json.Required.Always)]
    public string Name { get; set; } = "";

    /// <summary>
    /// ToList gives the clone new lists, so adding to one object's Value or Shape does not change
    /// the other. Either list being null makes ToList throw ArgumentNullException.
    /// </summary>
    public virtual object Clone()
    {
        return new SdcBools() {
            Value = Value.ToList(),
            Shape = Shape.ToList(),
            Name = Name
        };
    }

    [JsonIgnore]
    public string SdcJsonType { get => SdcStaticJsonType; }
    [JsonIgnore]
    public const string SdcStaticJsonType = "lanrefen.ds:Bools-1.0.0";
    [JsonIgnore]
    public const string SdcBareTypeName = "Bools";
}
}

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcBools__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcBools__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "BOOLS";

    /// <summary>
    /// Bools references can widen to SdcAbstract__Ref as well as to Sdc__Ref.
    /// </summary>
    public static explicit operator SdcBools__Ref(SdcAbstract__Ref source) => new SdcBools__Ref(source.AsString);
    public static implicit operator SdcAbstract__Ref(SdcBools__Ref source) => new SdcAbstract__Ref(source.AsString);
    public static explicit operator SdcBools__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcBools__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcBools__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    public SdcBools__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
            return;
        }
        AsString = "BOOLS" + ":" + value;
    }
    public SdcBools__Ref(System.Guid source) => AsString = "BOOLS" + ":" + source.ToString();
    public SdcBools__Ref() : this(System.Guid.NewGuid()) { }
	public string AsString { get; init; }
    [Newtonsoft.Json.JsonIgnore]
    public System.Guid AsGuid { get => System.Guid.Parse(GuidString); }
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => AsString;
    public static bool operator ==(SdcBools__Ref lhs, SdcBools__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcBools__Ref lhs, SdcBools__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcBools__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object obj)
    {
        if (obj is SdcBools__Ref other) return Equals(other);
        return false;
    }
    public override int GetHashCode() => GuidString.GetHashCode();
    public static SdcBools__Ref Empty = new SdcBools__Ref(System.Guid.Empty);
    public static readonly System.Type TypeReferredTo = typeof(SdcBools);
}
}

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0
{
[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcBool__Ref>))]
[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcBool__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
{
    public const string Knuckle = "BOOL";

    public static explicit operator SdcBool__Ref(SdcAbstract__Ref source) => new SdcBool__Ref(source.AsString);
    public static implicit operator SdcAbstract__Ref(SdcBool__Ref source) => new SdcAbstract__Ref(source.AsString);
    public static explicit operator SdcBool__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcBool__Ref(source.AsString);
    public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcBool__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);
    public SdcBool__Ref(string value)
    {
        if (value.Contains(":"))
        {
            AsString = value;
            return;
        }
        // For example, "abc" becomes "BOOL:abc", while an input such as "BOOLS:abc" is kept as is.
        AsString = "BOOL" + ":" + value;
    }
    public SdcBool__Ref(System.Guid source) => AsString = "BOOL" + ":" + source.ToString();
    public SdcBool__Ref() : this(System.Guid.NewGuid()) { }
	public string AsString { get; init; }
    [Newtonsoft.Json.JsonIgnore]
    public System.Guid AsGuid { get => System.Guid.Parse(GuidString); }
    public string GuidString => AsString.Split(':').Last();
    public override string ToString() => AsString;
    public static bool operator ==(SdcBool__Ref lhs, SdcBool__Ref rhs) => lhs.GuidString == rhs.GuidString;
    public static bool operator !=(SdcBool__Ref lhs, SdcBool__Ref rhs) => lhs.GuidString != rhs.GuidString;
    public bool Equals(SdcBool__Ref other) => GuidString == other.GuidString;
    public override bool Equals(object obj)
    {
        if (obj is SdcBool__Ref other) return Equals(other);
        return false;
    }
    public override int GetHashCode() => GuidString.GetHashCode();
    public static SdcBool__Ref Empty = new SdcBool__Ref(System.Guid.Empty);
    /// <summary>
    /// Names the concrete SdcBool class, while SdcAbstract__Ref names the ISdcAbstract interface.
    /// </summary>
    public static readonly System.Type TypeReferredTo = typeof(SdcBool);
}
}
