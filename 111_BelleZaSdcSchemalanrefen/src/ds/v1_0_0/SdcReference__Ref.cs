/*
 * Identifies an SdcReference record by a string shaped REFERENCE:<id>, where the text after the
 * last colon drives equality, hashing and AsGuid. Strings without a colon are prefixed, and Guids
 * are formatted after the prefix. Conversions from SdcAbstract__Ref and generated.Sdc__Ref reuse
 * the string constructor, and conversions back hand AsString over.
 */
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcReference__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcReference__Ref : generated.ISdc__Ref
{
	/// <summary>
	/// The constructors write this prefix as a literal, so a change here alone does not reach them.
	/// </summary>
	public const   string         Knuckle     = "REFERENCE";
	public string AsString { get; init; }
	public override string ToString() => AsString;

	/// <summary>
	/// Wraps Guid.Empty and equals any reference whose trailing part formats the same Guid.
	/// </summary>
	public static          SdcReference__Ref Empty        = new SdcReference__Ref(Guid.Empty);
	public static readonly Type            TypeReferredTo = typeof(SdcReference);
	public static explicit operator SdcReference__Ref       (SdcAbstract__Ref           source) => new SdcReference__Ref(source.AsString);
	public static implicit operator SdcAbstract__Ref      (SdcReference__Ref              source) => new SdcAbstract__Ref(source.AsString);
	public static explicit operator SdcReference__Ref       (generated.Sdc__Ref            source) => new SdcReference__Ref(source.AsString);
	public static implicit operator generated.Sdc__Ref      (SdcReference__Ref              source) => new generated.Sdc__Ref(source.AsString);

	/// <summary>
	/// Any colon, not just a REFERENCE: prefix, keeps the input verbatim, and null input throws on
	/// Contains.
	/// </summary>
	public SdcReference__Ref(String value)
	{
		if (value.Contains(":"))
		{
			AsString = value;
			return;
		}
		AsString = $"REFERENCE:{value}";
	}

	/// <summary>
	/// The Guid is formatted in its default hyphenated form after "REFERENCE:".
	/// </summary>
	public SdcReference__Ref(Guid source)
	{
		AsString = $"REFERENCE:{source}";
	}

	public SdcReference__Ref() : this(Guid.NewGuid()) {}

	[JsonIgnore]
	public Guid AsGuid => Guid.Parse(GuidString);

	public string GuidString => AsString.Split(':').Last();

	/// <summary>
	/// Comparing trailing parts lets references with different prefixes but the same id compare
	/// equal.
	/// </summary>
	public static bool operator == (SdcReference__Ref lhs, SdcReference__Ref rhs) => lhs.GuidString == rhs.GuidString;
	public static bool operator != (SdcReference__Ref lhs, SdcReference__Ref rhs) => lhs.GuidString != rhs.GuidString;
	public bool Equals(SdcReference__Ref other) => GuidString == other.GuidString;
	public override bool Equals(Object? obj) => (obj is SdcReference__Ref t) && Equals(t);
	public override int GetHashCode() => GuidString.GetHashCode();
}
