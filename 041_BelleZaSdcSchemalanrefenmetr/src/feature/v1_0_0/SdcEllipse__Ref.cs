/*
 * Wraps a reference to an ellipse as one string of the form prefix, colon, identifier, for
 * instance "ELLIPSE:abc". The constructors add the "ELLIPSE:" prefix only when the given text has
 * no colon. GuidString takes the text after the last colon. Equality, inequality and hashing all
 * use that last segment alone, so the prefix never affects comparison. Casts to and from the
 * feature and general reference types pass the string through unchanged.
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
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcEllipse__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcEllipse__Ref: ISdc__Ref
	{
		public const string Knuckle = "ELLIPSE";
		public static readonly System.Type TypeReferredTo = typeof(SdcEllipse);

		public static explicit operator SdcEllipse__Ref(SdcFeature__Ref source) => new SdcEllipse__Ref(source.AsString);
		public static implicit operator SdcFeature__Ref(SdcEllipse__Ref source) => new SdcFeature__Ref(source.AsString);
		public static explicit operator SdcEllipse__Ref(Sdc__Ref source) => new SdcEllipse__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcEllipse__Ref source) => new Sdc__Ref(source.AsString);

		/// <summary>
		/// Given "abc" this stores "ELLIPSE:abc". Given "PLANE:abc" it stores that text unchanged
		/// and keeps the other prefix. A null value throws on the Contains call.
		/// </summary>
		public SdcEllipse__Ref(string value)
        {	
			if (value.Contains(":")) { AsString = value; }
			else { AsString = "ELLIPSE:" + value; }	
		}

		public SdcEllipse__Ref(System.Guid source)
        {
			AsString = "ELLIPSE:" + source.ToString();
        }

        /// <summary>
        /// new SdcEllipse__Ref() draws a fresh random GUID, but default(SdcEllipse__Ref) skips this
        /// constructor and leaves AsString null.
        /// </summary>
        public SdcEllipse__Ref(): this(System.Guid.NewGuid()) { }

        public string AsString { get; init; }

		[JsonIgnore]
		public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
		public string GuidString { get { return AsString.Split(':').Last(); } }

        public override string ToString() { return AsString; }

		public static SdcEllipse__Ref Empty = new SdcEllipse__Ref(System.Guid.Empty);

		public static bool operator == (SdcEllipse__Ref lhs, SdcEllipse__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
		public static bool operator != (SdcEllipse__Ref lhs, SdcEllipse__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }

		public bool Equals(SdcEllipse__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object obj) { if (obj is SdcEllipse__Ref) { return Equals((SdcEllipse__Ref)obj); } else { return false; } }	
		public override int GetHashCode()  { return GuidString.GetHashCode(); }
    }

}
