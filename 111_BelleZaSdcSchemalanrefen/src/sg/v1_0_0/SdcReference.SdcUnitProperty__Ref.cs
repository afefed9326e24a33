/*
 * Wraps a UNITPROPERTY-prefixed reference string in an immutable struct. It widens implicitly to
 * the property and generic ref types and narrows explicitly from them, handing AsString across
 * unchanged. Bare values and GUIDs get the prefix, and colon-bearing strings are kept as they are.
 * Identity for equality and hashing is the segment after the last colon.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using System.ComponentModel;
using System.Linq;
using System;
using Newtonsoft.Json;
namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcUnitProperty__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcUnitProperty__Ref : ISdc__Ref
    {
        /// <summary>
        /// Shared ref built from Guid.Empty.
        /// </summary>
        static public SdcUnitProperty__Ref Empty = new SdcUnitProperty__Ref(System.Guid.Empty);
        /// <summary>
        /// Points at the concrete SdcUnitProperty class.
        /// </summary>
        static public readonly Type TypeReferredTo = typeof(SdcUnitProperty);
            
        /// <summary>
        /// Prefix text, repeated as literals in the constructors below.
        /// </summary>
        public const string Knuckle = "UNITPROPERTY";
        
        /// <summary>
        /// A property ref's string is reused verbatim when it contains a colon, so its original
        /// prefix carries over.
        /// </summary>
        public static explicit operator SdcUnitProperty__Ref(SdcProperty__Ref source)
        {
            return new SdcUnitProperty__Ref(source.AsString);
        }

        /// <summary>
        /// Widening passes the full UNITPROPERTY:g string to the property ref's constructor.
        /// </summary>
        public static implicit operator SdcProperty__Ref(SdcUnitProperty__Ref source)
        {
            return new SdcProperty__Ref(source.AsString);
        }

        public static explicit operator SdcUnitProperty__Ref(Sdc__Ref source)
        {
            return new SdcUnitProperty__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcUnitProperty__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
            
        /// <summary>
        /// "u7" becomes "UNITPROPERTY:u7", while a string containing a colon is kept unchanged.
        /// Null input throws.
        /// </summary>
        public SdcUnitProperty__Ref(string value)
        {
            if (value.Contains(":"))
            {
                this.AsString = value;
            }
            else
            {
                this.AsString = "UNITPROPERTY" + ":" + value;
            }
        }

        public SdcUnitProperty__Ref(Guid source)
        {
                // The GUID is written in hyphenated form, which AsGuid can read back.
                this.AsString = "UNITPROPERTY"+":"+source.ToString();
        }

        /// <summary>
        /// Mints a fresh GUID on each parameterless construction.
        /// </summary>
        public SdcUnitProperty__Ref():this(Guid.NewGuid())
        {
        }
            
        public string AsString { get; init; }
        
        [JsonIgnore()]
        public Guid AsGuid
        {
            get
            {
                // Throws FormatException when the final segment is not a GUID.
                return Guid.Parse(this.GuidString);
            }
        }
        
        public string GuidString
        {
            get
            {
                // "UNITPROPERTY:u7" yields "u7", and a string with no colon is returned whole.
                return this.AsString.Split(':').Last();
            }
        }        
        
        public override string ToString()
        {
            return this.AsString;
        }
        
        public static bool operator == (SdcUnitProperty__Ref lhs, SdcUnitProperty__Ref rhs)
        {
            // Only the trailing segments are compared; prefixes play no part.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcUnitProperty__Ref lhs, SdcUnitProperty__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }                            

        public bool Equals(SdcUnitProperty__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            // Returns false for null and for any other type, including other reference structs.
            if (obj is SdcUnitProperty__Ref)
            {
                var srcobj = (SdcUnitProperty__Ref)obj;
                return this.Equals((SdcUnitProperty__Ref)srcobj);
            }
            else
            {
                return false;
            }
        }

        public override int GetHashCode()
        {
            // Matches equality by hashing GuidString.
            return this.GuidString.GetHashCode();
        }
    }
}
