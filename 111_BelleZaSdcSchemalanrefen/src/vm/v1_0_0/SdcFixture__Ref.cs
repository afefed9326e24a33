using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using System.ComponentModel;
using System;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    #region Reference Type
    /// <summary>
    /// The Fixture reference type.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcFixture__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcFixture__Ref : ISdc__Ref
    {
        /// <summary>
        /// The reference type knuckle for Fixture.
        /// </summary>
        public const string Knuckle = "FIXTURE";

		/// <summary>
		/// Sentinel built from Guid.Empty. Equality ignores the knuckle, so any ref of this type
		/// carrying the same GUID text equals it.
		/// </summary>
		public static SdcFixture__Ref Empty = new SdcFixture__Ref(Guid.Empty);

		#region Operators
        /// <summary>
        /// Conversions pass AsString through untouched, because it always contains ':'. The knuckle
        /// of the original kind survives the cast, and equality still holds because only the GUID
        /// part is compared.
        /// </summary>
        public static explicit operator SdcFixture__Ref(SdcAbstractHardware__Ref source) => new (source.AsString);
        public static implicit operator SdcAbstractHardware__Ref(SdcFixture__Ref source) => new (source.AsString);
		public static explicit operator SdcFixture__Ref(SdcPart__Ref source) => new (source.AsString);
        public static implicit operator SdcPart__Ref(SdcFixture__Ref source) => new (source.AsString);
		public static explicit operator SdcFixture__Ref(SdcComponent__Ref source) => new (source.AsString);
        public static implicit operator SdcComponent__Ref(SdcFixture__Ref source) => new (source.AsString);
		public static explicit operator SdcFixture__Ref(SdcHasPorts__Ref source) => new (source.AsString);
        public static implicit operator SdcHasPorts__Ref(SdcFixture__Ref source) => new (source.AsString);
		public static explicit operator SdcFixture__Ref(Sdc__Ref source) => new (source.AsString);
        public static implicit operator Sdc__Ref(SdcFixture__Ref source) => new (source.AsString);
		#endregion
        #region ISdc__Ref Implementation
        /// <summary>
        /// Instantiate a new instance of a SdcFixture__Ref.
        /// </summary>
        /// <param name="value">Unique enough string to key off of</param>
        public SdcFixture__Ref(string value)
        {
            // A string with ':' is stored verbatim. A bare one becomes "FIXTURE:" plus the value,
            // e.g. "abc" becomes "FIXTURE:abc".
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = $"{Knuckle}:{value}";
            }
        }
        /// <summary>
        /// New up a new ref from a supposedly unique source, probably a Guid.
        /// </summary>
        /// <param name="source">Unique thingy.</param>
        public SdcFixture__Ref(Guid source) { AsString = $"{Knuckle}:{source.ToString()}"; }
        /// <summary>
        /// Instantiate a new instance of the reference type with a new guid.
        /// </summary>
        public SdcFixture__Ref() : this(Guid.NewGuid()){}
        /// <summary>
        /// The string represenation of the reference, including the knuckle.
        /// </summary>
        public string AsString { get; init; }
        /// <summary>
        /// Get the Guid of the GuidString property.
        /// </summary>
        [JsonIgnore()]
        public Guid AsGuid => Guid.Parse(GuidString);
        /// <summary>
        /// This is the string form of the AsGuid property.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();
        /// <summary>
        /// The string-y part of the ref.
        /// </summary>
        /// <returns>As you might expect</returns>
        public override string ToString() => AsString;


        /// <summary>
        /// Compares only the part after the last ':', so "FIXTURE:x" and "PART:x" are equal.
        /// </summary>
        public static bool operator == (SdcFixture__Ref lhs, SdcFixture__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator != (SdcFixture__Ref lhs, SdcFixture__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcFixture__Ref other)
        {
            return GuidString == other.GuidString;
        }


        public override bool Equals(object obj)
        {
            if (obj is SdcFixture__Ref other)
            {
                return Equals(other);
            }
            return false;
        }


        /// <summary>
        /// Hashing GuidString matches the equality rule above, which ignores the knuckle.
        /// </summary>
        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        public readonly static Type TypeReferredTo = typeof(SdcFixture);
        #endregion
    }
    #endregion
}
