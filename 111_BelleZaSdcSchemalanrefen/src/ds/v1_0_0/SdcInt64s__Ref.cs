/*
 * Identifies an SdcInt64s record by a string shaped INT64S:<id>, where the part after the last
 * colon is its identity. Values flow in through the string or Guid constructors or explicit
 * conversions, and out through AsString, AsGuid or implicit conversions. Equality and hashing
 * ignore the prefix.
 */
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcInt64s__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcInt64s__Ref : generated.ISdc__Ref
{
	public const   string         Knuckle     = "INT64S";
	public string AsString { get; init; }
	public override string ToString() => AsString;

	public static          SdcInt64s__Ref Empty        = new SdcInt64s__Ref(Guid.Empty);
	public static readonly Type            TypeReferredTo = typeof(SdcInt64s);
	/// <summary>
	/// Explicit because the incoming string is accepted as is once it holds a colon; nothing here
	/// checks that its prefix is INT64S.
	/// </summary>
	public static explicit operator SdcInt64s__Ref       (SdcAbstract__Ref           source) => new SdcInt64s__Ref(source.AsString);
	public static implicit operator SdcAbstract__Ref      (SdcInt64s__Ref              source) => new SdcAbstract__Ref(source.AsString);
	public static explicit operator SdcInt64s__Ref       (generated.Sdc__Ref            source) => new SdcInt64s__Ref(source.AsString);
	public static implicit operator generated.Sdc__Ref      (SdcInt64s__Ref              source) => new generated.Sdc__Ref(source.AsString);

	/// <summary>
	/// The colon test decides between keeping the input and prefixing it: "id1" becomes
	/// "INT64S:id1", and "INT64S:id1" stays unchanged.
	/// </summary>
	public SdcInt64s__Ref(String value)
	{
		if (value.Contains(":"))
		{
			AsString = value;
			return;
		}
		AsString = $"INT64S:{value}";
	}

	public SdcInt64s__Ref(Guid source)
	{
		AsString = $"INT64S:{source}";
	}

	/// <summary>
	/// Each call yields a new random identity.
	/// </summary>
	public SdcInt64s__Ref() : this(Guid.NewGuid()) {}

	[JsonIgnore]
	public Guid AsGuid => Guid.Parse(GuidString);

	/// <summary>
	/// Text after the last colon, or the whole string when there is none.
	/// </summary>
	public string GuidString => AsString.Split(':').Last();

	public static bool operator == (SdcInt64s__Ref lhs, SdcInt64s__Ref rhs) => lhs.GuidString == rhs.GuidString;
	public static bool operator != (SdcInt64s__Ref lhs, SdcInt64s__Ref rhs) => lhs.GuidString != rhs.GuidString;
	public bool Equals(SdcInt64s__Ref other) => GuidString == other.GuidString;
	public override bool Equals(Object? obj) => (obj is SdcInt64s__Ref t) && Equals(t);
	public override int GetHashCode() => GuidString.GetHashCode();
}
