/*
 * Identifies an SdcInt32s record by a string shaped INT32S:<id>. Identity, equality and hashing
 * rest on the text after the last colon, and AsGuid parses that text. The Guid constructors format
 * the id behind the prefix, while the string constructor adds the prefix only when no colon is
 * present.
 */
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcInt32s__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcInt32s__Ref : generated.ISdc__Ref
{
	public const   string         Knuckle     = "INT32S";
	public string AsString { get; init; }
	public override string ToString() => AsString;

	/// <summary>
	/// Built from Guid.Empty, so it compares equal to any reference, of this or another prefix,
	/// whose trailing part formats that same Guid.
	/// </summary>
	public static          SdcInt32s__Ref Empty        = new SdcInt32s__Ref(Guid.Empty);
	public static readonly Type            TypeReferredTo = typeof(SdcInt32s);
	public static explicit operator SdcInt32s__Ref       (SdcAbstract__Ref           source) => new SdcInt32s__Ref(source.AsString);
	public static implicit operator SdcAbstract__Ref      (SdcInt32s__Ref              source) => new SdcAbstract__Ref(source.AsString);
	public static explicit operator SdcInt32s__Ref       (generated.Sdc__Ref            source) => new SdcInt32s__Ref(source.AsString);
	public static implicit operator generated.Sdc__Ref      (SdcInt32s__Ref              source) => new generated.Sdc__Ref(source.AsString);

	public SdcInt32s__Ref(String value)
	{
		if (value.Contains(":"))
		{
			AsString = value;
			return;
		}
		AsString = $"INT32S:{value}";
	}

	public SdcInt32s__Ref(Guid source)
	{
		AsString = $"INT32S:{source}";
	}

	/// <summary>
	/// new SdcInt32s__Ref() gets a fresh Guid.NewGuid() value, while default(SdcInt32s__Ref)
	/// bypasses this constructor and leaves AsString null.
	/// </summary>
	public SdcInt32s__Ref() : this(Guid.NewGuid()) {}

	/// <summary>
	/// Guid.Parse throws FormatException when the trailing part is not a GUID, for example on a
	/// reference built from the string "abc"; JsonIgnore keeps this derived value out of the
	/// output.
	/// </summary>
	[JsonIgnore]
	public Guid AsGuid => Guid.Parse(GuidString);

	public string GuidString => AsString.Split(':').Last();

	public static bool operator == (SdcInt32s__Ref lhs, SdcInt32s__Ref rhs) => lhs.GuidString == rhs.GuidString;
	public static bool operator != (SdcInt32s__Ref lhs, SdcInt32s__Ref rhs) => lhs.GuidString != rhs.GuidString;
	public bool Equals(SdcInt32s__Ref other) => GuidString == other.GuidString;
	public override bool Equals(Object? obj) => (obj is SdcInt32s__Ref t) && Equals(t);
	public override int GetHashCode() => GuidString.GetHashCode();
}
