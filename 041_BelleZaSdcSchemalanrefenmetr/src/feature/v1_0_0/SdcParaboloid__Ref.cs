/*
 * Wraps a reference to a paraboloid as one string of the form prefix, colon, identifier, such as
 * "PARABOLOID:abc". The constructors supply the prefix only when it is missing. Casts to and from
 * the feature and general reference types hand AsString across unchanged. Equality and hashing
 * depend on the last colon segment alone, which keeps the hash consistent with ==.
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
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcParaboloid__Ref>))]
	[JsonConverter(typeof(SdcReferenceJsonConverter))]
	public readonly struct SdcParaboloid__Ref: ISdc__Ref
	{
		public const string Knuckle = "PARABOLOID";
		public static readonly System.Type TypeReferredTo = typeof(SdcParaboloid);

		public static explicit operator SdcParaboloid__Ref(SdcFeature__Ref source) => new SdcParaboloid__Ref(source.AsString);
		public static implicit operator SdcFeature__Ref(SdcParaboloid__Ref source) => new SdcFeature__Ref(source.AsString);
		public static explicit operator SdcParaboloid__Ref(Sdc__Ref source) => new SdcParaboloid__Ref(source.AsString);
		public static implicit operator Sdc__Ref(SdcParaboloid__Ref source) => new Sdc__Ref(source.AsString);

		/// <summary>
		/// Only the presence of a colon is tested. "abc" becomes "PARABOLOID:abc", while ":abc" is
		/// kept as is and has GuidString "abc".
		/// </summary>
		public SdcParaboloid__Ref(string value)
        {	
			if (value.Contains(":")) { AsString = value; }
			else { AsString = "PARABOLOID:" + value; }	
		}

		public SdcParaboloid__Ref(System.Guid source)
        {
			AsString = "PARABOLOID:" + source.ToString();
        }

        /// <summary>
        /// Each call through new generates a different random GUID.
        /// </summary>
        public SdcParaboloid__Ref(): this(System.Guid.NewGuid()) { }

        public string AsString { get; init; }

		[JsonIgnore]
		public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
		public string GuidString { get { return AsString.Split(':').Last(); } }

        public override string ToString() { return AsString; }

		/// <summary>
		/// Built through the GUID constructor from Guid.Empty.
		/// </summary>
		public static SdcParaboloid__Ref Empty = new SdcParaboloid__Ref(System.Guid.Empty);

		public static bool operator == (SdcParaboloid__Ref lhs, SdcParaboloid__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
		public static bool operator != (SdcParaboloid__Ref lhs, SdcParaboloid__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }

		public bool Equals(SdcParaboloid__Ref other) { return GuidString == other.GuidString; }
		public override bool Equals(object obj) { if (obj is SdcParaboloid__Ref) { return Equals((SdcParaboloid__Ref)obj); } else { return false; } }	
		public override int GetHashCode()  { return GuidString.GetHashCode(); }
    }

}
