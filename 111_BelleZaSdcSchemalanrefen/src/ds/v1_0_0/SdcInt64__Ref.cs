/*
 * Identifies an SdcInt64 record by a string like INT64:<id>. Constructors add the prefix only to
 * colon-free strings, and conversions to and from the generic reference types carry AsString
 * across. Comparisons use only the text after the last colon.
 */
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcInt64__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcInt64__Ref : generated.ISdc__Ref
{
	/// <summary>
	/// The constructors below hard-code this same prefix text rather than reading the constant.
	/// </summary>
	public const   string         Knuckle     = "INT64";
	public string AsString { get; init; }
	public override string ToString() => AsString;

	public static          SdcInt64__Ref Empty        = new SdcInt64__Ref(Guid.Empty);
	public static readonly Type            TypeReferredTo = typeof(SdcInt64);
	public static explicit operator SdcInt64__Ref       (SdcAbstract__Ref           source) => new SdcInt64__Ref(source.AsString);
	public static implicit operator SdcAbstract__Ref      (SdcInt64__Ref              source) => new SdcAbstract__Ref(source.AsString);
	public static explicit operator SdcInt64__Ref       (generated.Sdc__Ref            source) => new SdcInt64__Ref(source.AsString);
	public static implicit operator generated.Sdc__Ref      (SdcInt64__Ref              source) => new generated.Sdc__Ref(source.AsString);

	/// <summary>
	/// "abc" becomes "INT64:abc", while "X:abc" stays as given, so AsString need not start with
	/// this type's prefix; a null value throws on Contains.
	/// </summary>
	public SdcInt64__Ref(String value)
	{
		if (value.Contains(":"))
		{
			AsString = value;
			return;
		}
		AsString = $"INT64:{value}";
	}

	public SdcInt64__Ref(Guid source)
	{
		AsString = $"INT64:{source}";
	}

	public SdcInt64__Ref() : this(Guid.NewGuid()) {}

	/// <summary>
	/// Guid.Parse on the trailing part throws FormatException if that text is not a GUID.
	/// </summary>
	[JsonIgnore]
	public Guid AsGuid => Guid.Parse(GuidString);

	public string GuidString => AsString.Split(':').Last();

	/// <summary>
	/// Only the trailing part is compared, so "INT64:x" and "REFERENCE:x" count as equal here, and
	/// GetHashCode below hashes the same part to stay consistent.
	/// </summary>
	public static bool operator == (SdcInt64__Ref lhs, SdcInt64__Ref rhs) => lhs.GuidString == rhs.GuidString;
	public static bool operator != (SdcInt64__Ref lhs, SdcInt64__Ref rhs) => lhs.GuidString != rhs.GuidString;
	public bool Equals(SdcInt64__Ref other) => GuidString == other.GuidString;
	public override bool Equals(Object? obj) => (obj is SdcInt64__Ref t) && Equals(t);
	public override int GetHashCode() => GuidString.GetHashCode();
}
