/*
 * Wraps a reference to an in-out sense record as one string of the form prefix, colon, identifier,
 * such as "INOUTSENSE:abc". Unlike the feature references, it converts only to and from the
 * general reference type, not the feature reference. Equality and hashing look only at the text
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
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcInOutSense__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcInOutSense__Ref: ISdc__Ref
	{
		public const string Knuckle = "INOUTSENSE";
		public static readonly System.Type TypeReferredTo = typeof(SdcInOutSense);

		public static explicit operator SdcInOutSense__Ref(Sdc__Ref source) => new SdcInOutSense__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcInOutSense__Ref source) => new Sdc__Ref(source.AsString);

		/// <summary>
		/// Text without a colon gains the prefix, so "abc" becomes "INOUTSENSE:abc". Text with a
		/// colon is kept verbatim, so "X:abc" stays "X:abc" yet still equals a reference made from
		/// "abc".
		/// </summary>
		public SdcInOutSense__Ref(string value)
        {	
			if (value.Contains(":")) { AsString = value; }
			else { AsString = "INOUTSENSE:" + value; }	
		}

		public SdcInOutSense__Ref(System.Guid source)
        {
			AsString = "INOUTSENSE:" + source.ToString();
        }

        public SdcInOutSense__Ref(): this(System.Guid.NewGuid()) { }

        /// <summary>
        /// init lets an object initializer set any string, which bypasses the prefix rule in the
        /// constructors.
        /// </summary>
        public string AsString { get; init; }

		[JsonIgnore]
		public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
		public string GuidString { get { return AsString.Split(':').Last(); } }

        public override string ToString() { return AsString; }

		/// <summary>
		/// Built through the GUID constructor from Guid.Empty.
		/// </summary>
		public static SdcInOutSense__Ref Empty = new SdcInOutSense__Ref(System.Guid.Empty);

		public static bool operator == (SdcInOutSense__Ref lhs, SdcInOutSense__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
		public static bool operator != (SdcInOutSense__Ref lhs, SdcInOutSense__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }

		public bool Equals(SdcInOutSense__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object obj) { if (obj is SdcInOutSense__Ref) { return Equals((SdcInOutSense__Ref)obj); } else { return false; } }	
		public override int GetHashCode()  { return GuidString.GetHashCode(); }
    }

}
