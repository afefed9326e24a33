using System;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    /// <summary>
    /// Reference Class for SdcNotch
    /// </summary>
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcNotch__Ref>))]
    public readonly struct SdcNotch__Ref: ISdc__Ref
    {
        /// <summary>
        /// Usable as Path or Fragment Id in Uri's
        /// </summary>
        public const string Knuckle = "NOTCH";

        /// <summary>
        /// Narrowing is explicit and unchecked. The source string, prefix included, is kept.
        /// </summary>
        public static explicit operator SdcNotch__Ref(SdcGeometry__Ref source)
        {
            return new SdcNotch__Ref(source.AsString);
        }
        
        /// <summary>
        /// Widening is implicit since a notch is a geometry. The string passes through unchanged.
        /// </summary>
        public static implicit operator SdcGeometry__Ref(SdcNotch__Ref source)
        {
            return new SdcGeometry__Ref(source.AsString);
        }
        
        /// <summary>
        /// The generic reference converts explicitly and keeps its string.
        /// </summary>
        public static explicit operator SdcNotch__Ref(Sdc__Ref source)
        {
		    return new SdcNotch__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcNotch__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }


		/// <summary>
        /// Construct as the registered type but with a new random GUID
        /// </summary>
        public SdcNotch__Ref(): this(System.Guid.NewGuid())
        {
        }

        /// <summary>
        // Construct as the registered type and use the existing string containing the Knuckle and Guid
        /// or construct as the registered type and use the existing string containing the Guid
        /// </summary>

        public SdcNotch__Ref(string value)
        {
            // A value containing any colon is stored verbatim. A null value throws.
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                // A bare value becomes "NOTCH:" plus the value, which is not validated.
                AsString = $"{Knuckle}:{value}";
            }
        }

        /// <summary>
        /// Construct as the registered type and use the provided GUID
        /// </summary>
        ///
        public SdcNotch__Ref(System.Guid source)
        {
            // Guid.ToString gives the lowercase hyphenated form after "NOTCH:".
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
        public static bool operator ==(SdcNotch__Ref lhs, SdcNotch__Ref rhs) => lhs.GuidString == rhs.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public static bool operator !=(SdcNotch__Ref lhs, SdcNotch__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        /// <param name="other"></param>
        public bool Equals(SdcNotch__Ref other) => GuidString == other.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        /// <param name="obj"></param>
        public override bool Equals(object obj)
        {
            // Only notch references can be equal, and they compare by GUID text.
            if (obj is SdcNotch__Ref tmp)
                return Equals(tmp);
            return false;
        }
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public override int GetHashCode()
        {
            // Hashing GuidString keeps the hash consistent with Equals.
            return GuidString.GetHashCode();
        }
        
        /// <summary>
        /// Represents a Reference to Empty, ie NO Guid
        /// </summary>
        public static SdcNotch__Ref Empty = new SdcNotch__Ref(System.Guid.Empty);
        
        /// <summary>
        /// The type that the reference points to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcNotch);
    }
}
