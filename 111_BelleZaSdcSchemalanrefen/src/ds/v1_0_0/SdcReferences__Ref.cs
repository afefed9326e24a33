/*
 * Identifies an SdcReferences record by a string shaped REFERENCES:<id>. Input from strings, Guids
 * or the generic reference types is normalized only by adding the prefix when no colon is present.
 * All comparisons and AsGuid use the text after the last colon.
 */
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.ds.v1_0_0;

[TypeConverter(typeof(SdcReferenceTypeConverter<SdcReferences__Ref>))]
[JsonConverter(typeof(SdcReferenceJsonConverter))]
public readonly struct SdcReferences__Ref : generated.ISdc__Ref
{
	public const   string         Knuckle     = "REFERENCES";
	public string AsString { get; init; }
	public override string ToString() => AsString;

	public static          SdcReferences__Ref Empty        = new SdcReferences__Ref(Guid.Empty);
	/// <summary>
	/// Records the record type this reference points at, SdcReferences.
	/// </summary>
	public static readonly Type            TypeReferredTo = typeof(SdcReferences);
	public static explicit operator SdcReferences__Ref       (SdcAbstract__Ref           source) => new SdcReferences__Ref(source.AsString);
	public static implicit operator SdcAbstract__Ref      (SdcReferences__Ref              source) => new SdcAbstract__Ref(source.AsString);
	/// <summary>
	/// Explicit because the result keeps the source string verbatim when it contains a colon,
	/// whatever its prefix.
	/// </summary>
	public static explicit operator SdcReferences__Ref       (generated.Sdc__Ref            source) => new SdcReferences__Ref(source.AsString);
	public static implicit operator generated.Sdc__Ref      (SdcReferences__Ref              source) => new generated.Sdc__Ref(source.AsString);

	/// <summary>
	/// "abc" becomes "REFERENCES:abc", while "REFERENCE:abc" is kept unchanged.
	/// </summary>
	public SdcReferences__Ref(String value)
	{
		if (value.Contains(":"))
		{
			AsString = value;
			return;
		}
		AsString = $"REFERENCES:{value}";
	}

	/// <summary>
	/// For example, Guid.Empty gives "REFERENCES:" followed by its hyphenated text.
	/// </summary>
	public SdcReferences__Ref(Guid source)
	{
		AsString = $"REFERENCES:{source}";
	}

	public SdcReferences__Ref() : this(Guid.NewGuid()) {}

	/// <summary>
	/// Parses only the trailing part and throws FormatException when it is not a GUID.
	/// </summary>
	[JsonIgnore]
	public Guid AsGuid => Guid.Parse(GuidString);

	public string GuidString => AsString.Split(':').Last();

	/// <summary>
	/// Equality uses GuidString alone, and GetHashCode hashes the same string so that equal values
	/// hash alike.
	/// </summary>
	public static bool operator == (SdcReferences__Ref lhs, SdcReferences__Ref rhs) => lhs.GuidString == rhs.GuidString;
	public static bool operator != (SdcReferences__Ref lhs, SdcReferences__Ref rhs) => lhs.GuidString != rhs.GuidString;
	public bool Equals(SdcReferences__Ref other) => GuidString == other.GuidString;
	public override bool Equals(Object? obj) => (obj is SdcReferences__Ref t) && Equals(t);
	public override int GetHashCode() => GuidString.GetHashCode();
}
