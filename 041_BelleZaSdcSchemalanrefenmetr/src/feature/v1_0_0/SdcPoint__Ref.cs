/*
 * Wraps a reference to a point as one string of the form prefix, colon, identifier, such as
 * "POINT:abc". The constructors add "POINT:" only when the text has no colon. Casts to and from
 * the feature and general reference types copy AsString as is, and comparison uses only the text
 * after the last colon.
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
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcPoint__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcPoint__Ref: ISdc__Ref
	{
		public const string Knuckle = "POINT";
		public static readonly System.Type TypeReferredTo = typeof(SdcPoint);

		/// <summary>
		/// An explicit cast does no type check, so any feature reference, whatever it points at,
		/// becomes a point reference with the same string.
		/// </summary>
		public static explicit operator SdcPoint__Ref(SdcFeature__Ref source) => new SdcPoint__Ref(source.AsString);
		public static implicit operator SdcFeature__Ref(SdcPoint__Ref source) => new SdcFeature__Ref(source.AsString);
		public static explicit operator SdcPoint__Ref(Sdc__Ref source) => new SdcPoint__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcPoint__Ref source) => new Sdc__Ref(source.AsString);

		public SdcPoint__Ref(string value)
        {	
			if (value.Contains(":")) { AsString = value; }
			else { AsString = "POINT:" + value; }	
		}

		public SdcPoint__Ref(System.Guid source)
        {
			AsString = "POINT:" + source.ToString();
        }

        /// <summary>
        /// A value made with default skips this constructor and leaves AsString null.
        /// </summary>
        public SdcPoint__Ref(): this(System.Guid.NewGuid()) { }

        public string AsString { get; init; }

		[JsonIgnore]
		public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
		public string GuidString { get { return AsString.Split(':').Last(); } }

        public override string ToString() { return AsString; }

		public static SdcPoint__Ref Empty = new SdcPoint__Ref(System.Guid.Empty);

		public static bool operator == (SdcPoint__Ref lhs, SdcPoint__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
		public static bool operator != (SdcPoint__Ref lhs, SdcPoint__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }

		public bool Equals(SdcPoint__Ref other) { return GuidString == other.GuidString; }
		/// <summary>
		/// Any other type, including a feature or general reference to the same identifier, returns
		/// false.
		/// </summary>
		public override bool Equals(object obj) { if (obj is SdcPoint__Ref) { return Equals((SdcPoint__Ref)obj); } else { return false; } }	
		public override int GetHashCode()  { return GuidString.GetHashCode(); }
    }

}
