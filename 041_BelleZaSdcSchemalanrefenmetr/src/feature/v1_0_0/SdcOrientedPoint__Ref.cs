/*
 * Wraps a reference to an oriented point as one string of the form prefix, colon, identifier, such
 * as "ORIENTEDPOINT:abc". It converts implicitly up to the feature and general reference types and
 * explicitly back down, each time copying AsString unchanged. Comparison and hashing use only the
 * text after the last colon.
 */
using System.Linq;
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.ui.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcOrientedPoint__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcOrientedPoint__Ref: ISdc__Ref
	{
		public const string Knuckle = "ORIENTEDPOINT";
		public static readonly System.Type TypeReferredTo = typeof(SdcOrientedPoint);

		/// <summary>
		/// A downcast keeps the source's prefix. A feature reference "FEATURE:abc" becomes an
		/// oriented point reference whose AsString is still "FEATURE:abc", because the string
		/// already has a colon.
		/// </summary>
		public static explicit operator SdcOrientedPoint__Ref(SdcFeature__Ref source) => new SdcOrientedPoint__Ref(source.AsString);
		public static implicit operator SdcFeature__Ref(SdcOrientedPoint__Ref source) => new SdcFeature__Ref(source.AsString);
		public static explicit operator SdcOrientedPoint__Ref(Sdc__Ref source) => new SdcOrientedPoint__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcOrientedPoint__Ref source) => new Sdc__Ref(source.AsString);

		public SdcOrientedPoint__Ref(string value)
        {	
			if (value.Contains(":")) { AsString = value; }
			else { AsString = "ORIENTEDPOINT:" + value; }	
		}

		/// <summary>
		/// Guid.ToString gives the hyphenated 36-character form, so AsString is the 14-character
		/// prefix followed by that text.
		/// </summary>
		public SdcOrientedPoint__Ref(System.Guid source)
        {
			AsString = "ORIENTEDPOINT:" + source.ToString();
        }

        public SdcOrientedPoint__Ref(): this(System.Guid.NewGuid()) { }

        public string AsString { get; init; }

		[JsonIgnore]
		public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
		public string GuidString { get { return AsString.Split(':').Last(); } }

        public override string ToString() { return AsString; }

		public static SdcOrientedPoint__Ref Empty = new SdcOrientedPoint__Ref(System.Guid.Empty);

		/// <summary>
		/// Two references whose AsString differ only in prefix, such as "ORIENTEDPOINT:abc" and
		/// "FEATURE:abc", are equal here.
		/// </summary>
		public static bool operator == (SdcOrientedPoint__Ref lhs, SdcOrientedPoint__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
		public static bool operator != (SdcOrientedPoint__Ref lhs, SdcOrientedPoint__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }

		public bool Equals(SdcOrientedPoint__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object obj) { if (obj is SdcOrientedPoint__Ref) { return Equals((SdcOrientedPoint__Ref)obj); } else { return false; } }	
		public override int GetHashCode()  { return GuidString.GetHashCode(); }
    }

}
