/*
 * Identifies an SdcInt32 record by a string of the form INT32:<id>, where only the text after the
 * last colon decides identity. A string without a colon gets the prefix added, and a Guid is
 * formatted behind it. Conversions to and from SdcAbstract__Ref and generated.Sdc__Ref hand
 * AsString across unchanged on this side.
 */
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcInt32__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcInt32__Ref : generated.ISdc__Ref
{
	public const   string         Knuckle     = "INT32";
	public string AsString { get; init; }
	public override string ToString() => AsString;

	public static          SdcInt32__Ref Empty        = new SdcInt32__Ref(Guid.Empty);
	public static readonly Type            TypeReferredTo = typeof(SdcInt32);
	/// <summary>
	/// Goes through the string constructor, so a source string that already holds a colon keeps
	/// whatever prefix it had, even one naming another type.
	/// </summary>
	public static explicit operator SdcInt32__Ref       (SdcAbstract__Ref           source) => new SdcInt32__Ref(source.AsString);
	public static implicit operator SdcAbstract__Ref      (SdcInt32__Ref              source) => new SdcAbstract__Ref(source.AsString);
	public static explicit operator SdcInt32__Ref       (generated.Sdc__Ref            source) => new SdcInt32__Ref(source.AsString);
	public static implicit operator generated.Sdc__Ref      (SdcInt32__Ref              source) => new generated.Sdc__Ref(source.AsString);

	public SdcInt32__Ref(String value)
	{
		if (value.Contains(":"))
		{
			AsString = value;
			return;
		}
		AsString = $"INT32:{value}";
	}

	public SdcInt32__Ref(Guid source)
	{
		AsString = $"INT32:{source}";
	}

	public SdcInt32__Ref() : this(Guid.NewGuid()) {}

	[JsonIgnore]
	public Guid AsGuid => Guid.Parse(GuidString);

	/// <summary>
	/// For example, "INT32:a:b" yields "b", because Split cuts at every colon and Last takes the
	/// final piece; AsGuid and all equality members depend on this.
	/// </summary>
	public string GuidString => AsString.Split(':').Last();

	public static bool operator == (SdcInt32__Ref lhs, SdcInt32__Ref rhs) => lhs.GuidString == rhs.GuidString;
	public static bool operator != (SdcInt32__Ref lhs, SdcInt32__Ref rhs) => lhs.GuidString != rhs.GuidString;
	public bool Equals(SdcInt32__Ref other) => GuidString == other.GuidString;
	public override bool Equals(Object? obj) => (obj is SdcInt32__Ref t) && Equals(t);
	public override int GetHashCode() => GuidString.GetHashCode();
}
