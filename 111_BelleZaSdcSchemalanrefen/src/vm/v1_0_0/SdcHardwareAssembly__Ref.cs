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
    /// The HardwareAssembly reference type.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcHardwareAssembly__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcHardwareAssembly__Ref : ISdc__Ref
    {
        /// <summary>
        /// The reference type knuckle for HardwareAssembly.
        /// </summary>
        public const string Knuckle = "HARDWAREASSEMBLY";

		/// <summary>
		/// Sentinel built from Guid.Empty. It compares by GUID text only.
		/// </summary>
		public static SdcHardwareAssembly__Ref Empty = new SdcHardwareAssembly__Ref(Guid.Empty);

		#region Operators
        /// <summary>
        /// AsString passes through unchanged in both directions, so the original knuckle is kept
        /// and the GUID part, which equality uses, is never altered.
        /// </summary>
        public static explicit operator SdcHardwareAssembly__Ref(SdcAssembly__Ref source) => new (source.AsString);
        public static implicit operator SdcAssembly__Ref(SdcHardwareAssembly__Ref source) => new (source.AsString);
		public static explicit operator SdcHardwareAssembly__Ref(SdcComponent__Ref source) => new (source.AsString);
        public static implicit operator SdcComponent__Ref(SdcHardwareAssembly__Ref source) => new (source.AsString);
		public static explicit operator SdcHardwareAssembly__Ref(SdcHasPorts__Ref source) => new (source.AsString);
        public static implicit operator SdcHasPorts__Ref(SdcHardwareAssembly__Ref source) => new (source.AsString);
		public static explicit operator SdcHardwareAssembly__Ref(Sdc__Ref source) => new (source.AsString);
        public static implicit operator Sdc__Ref(SdcHardwareAssembly__Ref source) => new (source.AsString);
		#endregion
        #region ISdc__Ref Implementation
        /// <summary>
        /// Instantiate a new instance of a SdcHardwareAssembly__Ref.
        /// </summary>
        /// <param name="value">Unique enough string to key off of</param>
        public SdcHardwareAssembly__Ref(string value)
        {
            // A colon marks a qualified value that is kept verbatim. Otherwise "HARDWAREASSEMBLY:"
            // is prepended.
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
        public SdcHardwareAssembly__Ref(Guid source) { AsString = $"{Knuckle}:{source.ToString()}"; }
        /// <summary>
        /// Instantiate a new instance of the reference type with a new guid.
        /// </summary>
        public SdcHardwareAssembly__Ref() : this(Guid.NewGuid()){}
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
        /// Equality and hashing use only the segment after the last ':', so refs converted from
        /// other kinds with the same GUID text are equal.
        /// </summary>
        public static bool operator == (SdcHardwareAssembly__Ref lhs, SdcHardwareAssembly__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator != (SdcHardwareAssembly__Ref lhs, SdcHardwareAssembly__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcHardwareAssembly__Ref other)
        {
            return GuidString == other.GuidString;
        }


        public override bool Equals(object obj)
        {
            if (obj is SdcHardwareAssembly__Ref other)
            {
                return Equals(other);
            }
            return false;
        }


        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
        /// <summary>
        /// Points at the interface, not a concrete class, because several assembly kinds convert to
        /// this ref.
        /// </summary>
        public readonly static Type TypeReferredTo = typeof(ISdcHardwareAssembly);
        #endregion
    }
    #endregion
}
