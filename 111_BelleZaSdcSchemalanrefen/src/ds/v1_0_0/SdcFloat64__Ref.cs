/*
 * Wraps a prefixed identifier string that points at an SdcFloat64 record, where the text after the
 * last colon serves as its identity. The constructors add the FLOAT64 prefix unless the input
 * already contains a colon. Conversions pass AsString through to the generic reference types, and
 * equality and hashing look only at the trailing part.
 */
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcFloat64__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcFloat64__Ref : generated.ISdc__Ref
{
	/// <summary>
	/// Same text as the prefix the constructors write, but they spell the literal out instead of
	/// reading this constant, so a change must touch both.
	/// </summary>
	public const   string         Knuckle     = "FLOAT64";
	public string AsString { get; init; }
	public override string ToString() => AsString;

	public static          SdcFloat64__Ref Empty        = new SdcFloat64__Ref(Guid.Empty);
	public static readonly Type            TypeReferredTo = typeof(SdcFloat64);
	public static explicit operator SdcFloat64__Ref       (SdcAbstract__Ref           source) => new SdcFloat64__Ref(source.AsString);
	public static implicit operator SdcAbstract__Ref      (SdcFloat64__Ref              source) => new SdcAbstract__Ref(source.AsString);
	public static explicit operator SdcFloat64__Ref       (generated.Sdc__Ref            source) => new SdcFloat64__Ref(source.AsString);
	public static implicit operator generated.Sdc__Ref      (SdcFloat64__Ref              source) => new generated.Sdc__Ref(source.AsString);

	public SdcFloat64__Ref(String value)
	{
		// Any colon counts as a prefix, so "INT32:x" is kept unchanged rather than becoming
		// "FLOAT64:INT32:x", and a null value throws here.
		if (value.Contains(":"))
		{
			AsString = value;
			return;
		}
		AsString = $"FLOAT64:{value}";
	}

	public SdcFloat64__Ref(Guid source)
	{
		AsString = $"FLOAT64:{source}";
	}

	public SdcFloat64__Ref() : this(Guid.NewGuid()) {}

	[JsonIgnore]
	public Guid AsGuid => Guid.Parse(GuidString);

	public string GuidString => AsString.Split(':').Last();

	public static bool operator == (SdcFloat64__Ref lhs, SdcFloat64__Ref rhs) => lhs.GuidString == rhs.GuidString;
	public static bool operator != (SdcFloat64__Ref lhs, SdcFloat64__Ref rhs) => lhs.GuidString != rhs.GuidString;
	public bool Equals(SdcFloat64__Ref other) => GuidString == other.GuidString;
	public override bool Equals(Object? obj) => (obj is SdcFloat64__Ref t) && Equals(t);
	public override int GetHashCode() => GuidString.GetHashCode();
}
