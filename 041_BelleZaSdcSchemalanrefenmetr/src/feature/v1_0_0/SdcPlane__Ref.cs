/*
 * Wraps a reference to a plane as one string of the form prefix, colon, identifier, such as
 * "PLANE:abc". The constructors add "PLANE:" only to text without a colon. The feature and general
 * reference casts pass AsString through unchanged in both directions. Equality and hashing compare
 * only the part after the last colon.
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
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcPlane__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcPlane__Ref: ISdc__Ref
	{
		public const string Knuckle = "PLANE";
		public static readonly System.Type TypeReferredTo = typeof(SdcPlane);

		public static explicit operator SdcPlane__Ref(SdcFeature__Ref source) => new SdcPlane__Ref(source.AsString);
		/// <summary>
		/// Widening keeps the "PLANE:" prefix. A plane reference made from "abc" becomes a feature
		/// reference whose AsString is "PLANE:abc", and it equals one built as "FEATURE:abc".
		/// </summary>
		public static implicit operator SdcFeature__Ref(SdcPlane__Ref source) => new SdcFeature__Ref(source.AsString);
		public static explicit operator SdcPlane__Ref(Sdc__Ref source) => new SdcPlane__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcPlane__Ref source) => new Sdc__Ref(source.AsString);

		public SdcPlane__Ref(string value)
        {	
			if (value.Contains(":")) { AsString = value; }
			else { AsString = "PLANE:" + value; }	
		}

		public SdcPlane__Ref(System.Guid source)
        {
			AsString = "PLANE:" + source.ToString();
        }

        public SdcPlane__Ref(): this(System.Guid.NewGuid()) { }

        public string AsString { get; init; }

		[JsonIgnore]
		public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
		/// <summary>
		/// For "PLANE:a:b" this returns "b". A null AsString, as in a default value, throws.
		/// </summary>
		public string GuidString { get { return AsString.Split(':').Last(); } }

        public override string ToString() { return AsString; }

		public static SdcPlane__Ref Empty = new SdcPlane__Ref(System.Guid.Empty);

		/// <summary>
		/// Compares strings ordinally, so identifiers that differ only in letter case are unequal.
		/// </summary>
		public static bool operator == (SdcPlane__Ref lhs, SdcPlane__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
		public static bool operator != (SdcPlane__Ref lhs, SdcPlane__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }

		public bool Equals(SdcPlane__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object obj) { if (obj is SdcPlane__Ref) { return Equals((SdcPlane__Ref)obj); } else { return false; } }	
		public override int GetHashCode()  { return GuidString.GetHashCode(); }
    }

}
