/*
 * Holds a TRANSFORMPROPERTY-prefixed reference string in an immutable struct. It converts
 * implicitly up to the base transform, property and generic ref types and explicitly down from
 * them, passing AsString through each time. Any string containing a colon is stored verbatim, so
 * prefixes survive the conversions. Parsing, equality and hashing use only the text after the last
 * colon.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using System.ComponentModel;
using System.Linq;
using System;
using Newtonsoft.Json;
namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcTransformProperty__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcTransformProperty__Ref : ISdc__Ref
    {
        /// <summary>
        /// Placeholder ref created from Guid.Empty.
        /// </summary>
        static public SdcTransformProperty__Ref Empty = new SdcTransformProperty__Ref(System.Guid.Empty);
        /// <summary>
        /// Names the concrete SdcTransformProperty class as the referred type.
        /// </summary>
        static public readonly Type TypeReferredTo = typeof(SdcTransformProperty);
            
        /// <summary>
        /// Prefix text, mirrored by literals in the constructors.
        /// </summary>
        public const string Knuckle = "TRANSFORMPROPERTY";
        
        /// <summary>
        /// The base ref's string is reused whole, so a constant-scale ref cast to this type keeps
        /// TRANSFORMCONSTANTSCALEPROPERTY as its prefix.
        /// </summary>
        public static explicit operator SdcTransformProperty__Ref(SdcTransformBaseProperty__Ref source)
        {
            return new SdcTransformProperty__Ref(source.AsString);
        }

        /// <summary>
        /// SdcTransformBaseProperty__Ref stores TRANSFORMPROPERTY:g unchanged, so the prefix is
        /// retained on widening.
        /// </summary>
        public static implicit operator SdcTransformBaseProperty__Ref(SdcTransformProperty__Ref source)
        {
            return new SdcTransformBaseProperty__Ref(source.AsString);
        }

        /// <summary>
        /// The pass-through rule also applies when coming straight from a property ref.
        /// </summary>
        public static explicit operator SdcTransformProperty__Ref(SdcProperty__Ref source)
        {
            return new SdcTransformProperty__Ref(source.AsString);
        }
        
        public static implicit operator SdcProperty__Ref(SdcTransformProperty__Ref source)
        {
            return new SdcProperty__Ref(source.AsString);
        }

        public static explicit operator SdcTransformProperty__Ref(Sdc__Ref source)
        {
            return new SdcTransformProperty__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcTransformProperty__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
            
        /// <summary>
        /// "t1" becomes "TRANSFORMPROPERTY:t1". "X:t1" keeps the X prefix, and null throws.
        /// </summary>
        public SdcTransformProperty__Ref(string value)
        {
            if (value.Contains(":"))
            {
                this.AsString = value;
            }
            else
            {
                this.AsString = "TRANSFORMPROPERTY" + ":" + value;
            }
        }

        public SdcTransformProperty__Ref(Guid source)
        {
                // Always prefixes with this type's text and the hyphenated GUID.
                this.AsString = "TRANSFORMPROPERTY"+":"+source.ToString();
        }

        /// <summary>
        /// Each call creates a new random GUID.
        /// </summary>
        public SdcTransformProperty__Ref():this(Guid.NewGuid())
        {
        }
            
        /// <summary>
        /// With init-only, a with-expression can install any string without the prefix rule.
        /// </summary>
        public string AsString { get; init; }
        
        [JsonIgnore()]
        public Guid AsGuid
        {
            get
            {
                // Throws FormatException if the trailing segment does not parse as a GUID.
                return Guid.Parse(this.GuidString);
            }
        }
        
        public string GuidString
        {
            get
            {
                // Splits on every colon and keeps the final piece.
                return this.AsString.Split(':').Last();
            }
        }        
        
        public override string ToString()
        {
            return this.AsString;
        }
        
        public static bool operator == (SdcTransformProperty__Ref lhs, SdcTransformProperty__Ref rhs)
        {
            // Two refs with different prefixes but the same trailing text are equal.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcTransformProperty__Ref lhs, SdcTransformProperty__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }                            

        public bool Equals(SdcTransformProperty__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            // A boxed ref of any other struct type, even one with the same string, returns false.
            if (obj is SdcTransformProperty__Ref)
            {
                var srcobj = (SdcTransformProperty__Ref)obj;
                return this.Equals((SdcTransformProperty__Ref)srcobj);
            }
            else
            {
                return false;
            }
        }

        public override int GetHashCode()
        {
            // Hash and equality both rely on GuidString.
            return this.GuidString.GetHashCode();
        }
    }
}
