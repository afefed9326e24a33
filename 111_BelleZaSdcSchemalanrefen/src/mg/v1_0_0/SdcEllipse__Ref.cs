using System;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    /// <summary>
    /// Reference Class for SdcEllipse
    /// </summary>
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcEllipse__Ref>))]
    public readonly struct SdcEllipse__Ref: ISdc__Ref
    {
        /// <summary>
        /// Usable as Path or Fragment Id in Uri's
        /// </summary>
        public const string Knuckle = "ELLIPSE";

        /// <summary>
        /// Narrowing from a curve reference is explicit and not checked. The source's prefix, for
        /// example "CURVE:", stays in AsString.
        /// </summary>
        public static explicit operator SdcEllipse__Ref(SdcCurve__Ref source)
        {
            return new SdcEllipse__Ref(source.AsString);
        }
        
        /// <summary>
        /// Widening is implicit since an ellipse is a curve. The string passes through unchanged.
        /// </summary>
        public static implicit operator SdcCurve__Ref(SdcEllipse__Ref source)
        {
            return new SdcCurve__Ref(source.AsString);
        }
        
        /// <summary>
        /// Narrowing from a geometry reference works the same way: no kind check, and the prefix is
        /// kept.
        /// </summary>
        public static explicit operator SdcEllipse__Ref(SdcGeometry__Ref source)
        {
            return new SdcEllipse__Ref(source.AsString);
        }
        
        public static implicit operator SdcGeometry__Ref(SdcEllipse__Ref source)
        {
            return new SdcGeometry__Ref(source.AsString);
        }
        
        /// <summary>
        /// The generic reference converts explicitly, keeping its string.
        /// </summary>
        public static explicit operator SdcEllipse__Ref(Sdc__Ref source)
        {
		    return new SdcEllipse__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcEllipse__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }


		/// <summary>
        /// Construct as the registered type but with a new random GUID
        /// </summary>
        public SdcEllipse__Ref(): this(System.Guid.NewGuid())
        {
        }

        /// <summary>
        // Construct as the registered type and use the existing string containing the Knuckle and Guid
        /// or construct as the registered type and use the existing string containing the Guid
        /// </summary>

        public SdcEllipse__Ref(string value)
        {
            // Any colon means the value is treated as already prefixed and kept verbatim. A null
            // value throws.
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                // A bare value becomes "ELLIPSE:" plus the value. The value is not checked to be a
                // GUID.
                AsString = $"{Knuckle}:{value}";
            }
        }

        /// <summary>
        /// Construct as the registered type and use the provided GUID
        /// </summary>
        ///
        public SdcEllipse__Ref(System.Guid source)
        {
            // Guid.ToString gives the lowercase hyphenated form after the prefix.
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
        public static bool operator ==(SdcEllipse__Ref lhs, SdcEllipse__Ref rhs) => lhs.GuidString == rhs.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public static bool operator !=(SdcEllipse__Ref lhs, SdcEllipse__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        /// <param name="other"></param>
        public bool Equals(SdcEllipse__Ref other) => GuidString == other.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        /// <param name="obj"></param>
        public override bool Equals(object obj)
        {
            // References of other struct types are never equal, even with the same GUID.
            if (obj is SdcEllipse__Ref tmp)
                return Equals(tmp);
            return false;
        }
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public override int GetHashCode()
        {
            // Only the text after the last colon is hashed, so the hash agrees with Equals.
            return GuidString.GetHashCode();
        }
        
        /// <summary>
        /// Represents a Reference to Empty, ie NO Guid
        /// </summary>
        public static SdcEllipse__Ref Empty = new SdcEllipse__Ref(System.Guid.Empty);
        
        /// <summary>
        /// The type that the reference points to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcEllipse);
    }
}
