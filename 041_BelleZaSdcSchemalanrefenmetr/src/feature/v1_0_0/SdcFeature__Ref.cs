/*
 * Wraps a reference to any feature as one string of the form prefix, colon, identifier, for
 * instance "FEATURE:abc". The constructors add "FEATURE:" only when the text has no colon, so
 * strings handed over from the specific reference types keep their own prefix. Equality and
 * hashing use only the text after the last colon. A feature reference built from "abc" and a plane
 * reference built from "abc" therefore compare equal once both are held as this type.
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
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcFeature__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcFeature__Ref: ISdc__Ref
	{
		public const string Knuckle = "FEATURE";
		public static readonly System.Type TypeReferredTo = typeof(ISdcFeature);

		public static explicit operator SdcFeature__Ref(Sdc__Ref source) => new SdcFeature__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcFeature__Ref source) => new Sdc__Ref(source.AsString);

		public SdcFeature__Ref(string value)
        {	
			if (value.Contains(":")) { AsString = value; }
			else { AsString = "FEATURE:" + value; }	
		}

		public SdcFeature__Ref(System.Guid source)
        {
			AsString = "FEATURE:" + source.ToString();
        }

        public SdcFeature__Ref(): this(System.Guid.NewGuid()) { }

        public string AsString { get; init; }

		[JsonIgnore]
		public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
		/// <summary>
		/// Splits on every colon and keeps the last piece, so "FEATURE:x:y" yields "y".
		/// </summary>
		public string GuidString { get { return AsString.Split(':').Last(); } }

        public override string ToString() { return AsString; }

		public static SdcFeature__Ref Empty = new SdcFeature__Ref(System.Guid.Empty);

		public static bool operator == (SdcFeature__Ref lhs, SdcFeature__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
		public static bool operator != (SdcFeature__Ref lhs, SdcFeature__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }

		public bool Equals(SdcFeature__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object obj) { if (obj is SdcFeature__Ref) { return Equals((SdcFeature__Ref)obj); } else { return false; } }	
		public override int GetHashCode()  { return GuidString.GetHashCode(); }
    }

}
