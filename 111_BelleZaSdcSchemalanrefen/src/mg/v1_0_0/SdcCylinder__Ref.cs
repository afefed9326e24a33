using System;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    /// <summary>
    /// Reference Class for SdcCylinder
    /// </summary>
	[Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
	[System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcCylinder__Ref>))]
    public readonly struct SdcCylinder__Ref: ISdc__Ref
    {
        /// <summary>
        /// Usable as Path or Fragment Id in Uri's
        /// </summary>
        public const string Knuckle = "CYLINDER";

        /// <summary>
        /// Narrowing is explicit and unchecked. The source string, prefix included, is kept
        /// unchanged, so a converted reference may still read "SURFACE:…".
        /// </summary>
        public static explicit operator SdcCylinder__Ref(SdcSurface__Ref source)
        {
            return new SdcCylinder__Ref(source.AsString);
        }
        
        /// <summary>
        /// Widening to the surface reference is implicit, since a cylinder is one kind of surface.
        /// The full string passes through.
        /// </summary>
        public static implicit operator SdcSurface__Ref(SdcCylinder__Ref source)
        {
            return new SdcSurface__Ref(source.AsString);
        }
        
        /// <summary>
        /// Narrowing from a geometry reference works the same way: no kind check, and the prefix is
        /// kept.
        /// </summary>
        public static explicit operator SdcCylinder__Ref(SdcGeometry__Ref source)
        {
            return new SdcCylinder__Ref(source.AsString);
        }
        
        public static implicit operator SdcGeometry__Ref(SdcCylinder__Ref source)
        {
            return new SdcGeometry__Ref(source.AsString);
        }
        
        /// <summary>
        /// Narrowing from the generic reference is explicit and keeps the same string.
        /// </summary>
        public static explicit operator SdcCylinder__Ref(Sdc__Ref source)
        {
		    return new SdcCylinder__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcCylinder__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }


		/// <summary>
        /// Construct as the registered type but with a new random GUID
        /// </summary>
        public SdcCylinder__Ref(): this(System.Guid.NewGuid())
        {
        }

        /// <summary>
        // Construct as the registered type and use the existing string containing the Knuckle and Guid
        /// or construct as the registered type and use the existing string containing the Guid
        /// </summary>

        public SdcCylinder__Ref(string value)
        {
            // A value that contains any colon is taken as already prefixed and stored verbatim. A
            // null value throws.
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                // A bare value gets the prefix added, for example "abc" becomes "CYLINDER:abc".
                AsString = $"{Knuckle}:{value}";
            }
        }

        /// <summary>
        /// Construct as the registered type and use the provided GUID
        /// </summary>
        ///
        public SdcCylinder__Ref(System.Guid source)
        {
            // Guid.ToString gives the lowercase hyphenated "D" form after "CYLINDER:".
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
        public static bool operator ==(SdcCylinder__Ref lhs, SdcCylinder__Ref rhs) => lhs.GuidString == rhs.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public static bool operator !=(SdcCylinder__Ref lhs, SdcCylinder__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        /// <param name="other"></param>
        public bool Equals(SdcCylinder__Ref other) => GuidString == other.GuidString;
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        /// <param name="obj"></param>
        public override bool Equals(object obj)
        {
            // Equality holds only between cylinder references. For these, only the GUID text after
            // the last colon is compared, ordinally.
            if (obj is SdcCylinder__Ref tmp)
                return Equals(tmp);
            return false;
        }
        
        /// <summary>
        /// Object Compare based on Guid
        /// </summary>
        public override int GetHashCode()
        {
            // The hash is consistent with Equals because both use only GuidString.
            return GuidString.GetHashCode();
        }
        
        /// <summary>
        /// Represents a Reference to Empty, ie NO Guid
        /// </summary>
        public static SdcCylinder__Ref Empty = new SdcCylinder__Ref(System.Guid.Empty);
        
        /// <summary>
        /// The type that the reference points to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcCylinder);
    }
}
