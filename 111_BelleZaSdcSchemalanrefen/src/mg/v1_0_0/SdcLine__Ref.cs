using System;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    /// <summary>
    /// Reference Class for SdcLine
    /// </summary>
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcLine__Ref>))]
    public readonly struct SdcLine__Ref: ISdc__Ref
    {
        /// <summary>
        /// Usable as Path or Fragment Id in Uri's
        /// </summary>
        public const string Knuckle = "LINE";

        /// <summary>
        /// Narrowing from a curve reference is explicit and unchecked. The source prefix stays in
        /// AsString.
        /// </summary>
        public static explicit operator SdcLine__Ref(SdcCurve__Ref source)
        {
            return new SdcLine__Ref(source.AsString);
        }
        
        /// <summary>
        /// Widening is implicit since a line is a curve. The string is kept unchanged.
        /// </summary>
        public static implicit operator SdcCurve__Ref(SdcLine__Ref source)
        {
            return new SdcCurve__Ref(source.AsString);
        }
        
        /// <summary>
        /// Narrowing from a geometry reference works the same way, keeping the source string.
        /// </summary>
        public static explicit operator SdcLine__Ref(SdcGeometry__Ref source)
        {
            return new SdcLine__Ref(source.AsString);
        }
        
        public static implicit operator SdcGeometry__Ref(SdcLine__Ref source)
        {
            return new SdcGeometry__Ref(source.AsString);
        }
        
        /// <summary>
        /// The generic reference converts explicitly and keeps its string.
        /// </summary>
        public static explicit operator SdcLine__Ref(Sdc__Ref source)
        {
		    return new SdcLine__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcLine__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }


		/// <summary>
        /// Construct as the registered type but with a new random GUID
        /// </summary>
        public SdcLine__Ref(): this(System.Guid.NewGuid())
        {
        }

        /// <summary>
        // Construct as the registered type and use the existing string containing the Knuckle and Guid
        /// or construct as the registered type and use the existing string containing the Guid
        /// </summary>

        public SdcLine__Ref(string value)
        {
            // Any colon marks the value as prefixed, so it is kept verbatim. A null value throws.
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                // A bare value gets "LINE:" in front, for example "abc" becomes "LINE:abc".
                AsString = $"{Knuckle}:{value}";
            }
        }

        /// <summary>
        /// Construct as the registered type and use the provided GUID
        /// </summary>
        ///
        public SdcLine__Ref(System.Guid source)
        {
            // Guid.ToString gives the lowercase hyphenated form after "LINE:".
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
        public static bool operator ==(SdcLine__Ref lhs, SdcLine__Ref rhs) => lhs.GuidString == rhs.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public static bool operator !=(SdcLine__Ref lhs, SdcLine__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        /// <param name="other"></param>
        public bool Equals(SdcLine__Ref other) => GuidString == other.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        /// <param name="obj"></param>
        public override bool Equals(object obj)
        {
            // Other struct types are never equal. Line references compare by GUID text only.
            if (obj is SdcLine__Ref tmp)
                return Equals(tmp);
            return false;
        }
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public override int GetHashCode()
        {
            // The hash depends only on GuidString, matching Equals.
            return GuidString.GetHashCode();
        }
        
        /// <summary>
        /// Represents a Reference to Empty, ie NO Guid
        /// </summary>
        public static SdcLine__Ref Empty = new SdcLine__Ref(System.Guid.Empty);
        
        /// <summary>
        /// The type that the reference points to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcLine);
    }
}
