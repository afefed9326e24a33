using System;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    /// <summary>
    /// Reference Class for SdcCurve
    /// </summary>
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcCurve__Ref>))]
    public readonly struct SdcCurve__Ref: ISdc__Ref
    {
        /// <summary>
        /// Usable as Path or Fragment Id in Uri's
        /// </summary>
        public const string Knuckle = "CURVE";

        /// <summary>
        /// Narrowing is explicit because the source may refer to something that is not a curve. No
        /// check is made, and the source's prefix is kept as it is.
        /// </summary>
        public static explicit operator SdcCurve__Ref(SdcGeometry__Ref source)
        {
            return new SdcCurve__Ref(source.AsString);
        }
        
        /// <summary>
        /// Widening is implicit because every curve reference is also a geometry reference. The
        /// full prefixed string passes through, so the prefix stays "CURVE".
        /// </summary>
        public static implicit operator SdcGeometry__Ref(SdcCurve__Ref source)
        {
            return new SdcGeometry__Ref(source.AsString);
        }
        
        /// <summary>
        /// The same string is kept, so a generic reference becomes a curve reference without its
        /// prefix being rewritten.
        /// </summary>
        public static explicit operator SdcCurve__Ref(Sdc__Ref source)
        {
		    return new SdcCurve__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcCurve__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }


		/// <summary>
        /// Construct as the registered type but with a new random GUID
        /// </summary>
        public SdcCurve__Ref(): this(System.Guid.NewGuid())
        {
        }

        /// <summary>
        // Construct as the registered type and use the existing string containing the Knuckle and Guid
        /// or construct as the registered type and use the existing string containing the Guid
        /// </summary>

        public SdcCurve__Ref(string value)
        {
            // Any colon marks the value as already prefixed, so it is stored exactly as given. A
            // null value throws here.
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                // A bare GUID string gets the prefix added, for example "abc" becomes "CURVE:abc".
                // The part after the prefix is not checked to be a GUID.
                AsString = $"{Knuckle}:{value}";
            }
        }

        /// <summary>
        /// Construct as the registered type and use the provided GUID
        /// </summary>
        ///
        public SdcCurve__Ref(System.Guid source)
        {
            // Guid.ToString gives the lowercase hyphenated form, for example
            // "CURVE:00000000-0000-0000-0000-000000000000".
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
        public static bool operator ==(SdcCurve__Ref lhs, SdcCurve__Ref rhs) => lhs.GuidString == rhs.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public static bool operator !=(SdcCurve__Ref lhs, SdcCurve__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        /// <param name="other"></param>
        public bool Equals(SdcCurve__Ref other) => GuidString == other.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        /// <param name="obj"></param>
        public override bool Equals(object obj)
        {
            // A reference of any other struct type is never equal, even when it carries the same
            // GUID text.
            if (obj is SdcCurve__Ref tmp)
                return Equals(tmp);
            return false;
        }
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public override int GetHashCode()
        {
            // The hash uses only the text after the last colon, matching Equals, so the prefix
            // does not change the bucket.
            return GuidString.GetHashCode();
        }
        
        /// <summary>
        /// Represents a Reference to Empty, ie NO Guid
        /// </summary>
        public static SdcCurve__Ref Empty = new SdcCurve__Ref(System.Guid.Empty);
        
        /// <summary>
        /// The type that the reference points to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(ISdcCurve);
    }
}
