using System;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    /// <summary>
    /// Reference Class for SdcGeometry
    /// </summary>
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcGeometry__Ref>))]
    public readonly struct SdcGeometry__Ref: ISdc__Ref
    {
        /// <summary>
        /// Usable as Path or Fragment Id in Uri's
        /// </summary>
        public const string Knuckle = "GEOMETRY";

        /// <summary>
        /// This is the root-level narrowing. It is explicit, unchecked, and keeps the source string
        /// with its prefix.
        /// </summary>
        public static explicit operator SdcGeometry__Ref(Sdc__Ref source)
        {
		    return new SdcGeometry__Ref(source.AsString);
        }

        /// <summary>
        /// Every geometry reference is a generic reference, so widening is implicit and keeps the
        /// string.
        /// </summary>
        public static implicit operator Sdc__Ref(SdcGeometry__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }


		/// <summary>
        /// Construct as the registered type but with a new random GUID
        /// </summary>
        public SdcGeometry__Ref(): this(System.Guid.NewGuid())
        {
        }

        /// <summary>
        // Construct as the registered type and use the existing string containing the Knuckle and Guid
        /// or construct as the registered type and use the existing string containing the Guid
        /// </summary>

        public SdcGeometry__Ref(string value)
        {
            // A value with any colon is stored as is, whatever its prefix. A null value throws.
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                // Bare input gets the prefix added, for example "abc" becomes "GEOMETRY:abc".
                AsString = $"{Knuckle}:{value}";
            }
        }

        /// <summary>
        /// Construct as the registered type and use the provided GUID
        /// </summary>
        ///
        public SdcGeometry__Ref(System.Guid source)
        {
            // Guid.ToString yields the lowercase hyphenated form, for example "GEOMETRY:" followed
            // by 36 characters.
            AsString = $"{Knuckle}:{source}";
        }

        /// <summary>
        /// Provides the Knuckle and the UUID separated by a colon.
        /// </summary>
		public string AsString { get; init;} 

		/// <summary>
        /// Parses AsString into a Guid
        /// </summary>
        [JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(GuidString);

        /// <summary>
        /// Returns the UUID portion of AsString
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        /// <summary>
		/// ToString for this class returns the value of AsString
		/// </summary>
		public override string ToString()
        {
            return AsString;
        }

		/// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public static bool operator ==(SdcGeometry__Ref lhs, SdcGeometry__Ref rhs) => lhs.GuidString == rhs.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public static bool operator !=(SdcGeometry__Ref lhs, SdcGeometry__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        /// <param name="other"></param>
        public bool Equals(SdcGeometry__Ref other) => GuidString == other.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        /// <param name="obj"></param>
        public override bool Equals(object obj)
        {
            // Only another geometry reference can compare equal, and only by its GUID text.
            if (obj is SdcGeometry__Ref tmp)
                return Equals(tmp);
            return false;
        }
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public override int GetHashCode()
        {
            // The hash uses only GuidString, so references that differ only in prefix hash alike,
            // consistent with Equals.
            return GuidString.GetHashCode();
        }
        
        /// <summary>
        /// Represents a Reference to Empty, ie NO Guid
        /// </summary>
        public static SdcGeometry__Ref Empty = new SdcGeometry__Ref(System.Guid.Empty);
        
        /// <summary>
        /// The type that the reference points to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(ISdcGeometry);
    }
}
