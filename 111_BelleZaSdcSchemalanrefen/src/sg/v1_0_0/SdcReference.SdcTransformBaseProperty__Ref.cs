/*
 * Represents a TRANSFORMBASEPROPERTY-prefixed reference as an immutable struct. It widens
 * implicitly to property and generic refs and narrows explicitly from them. A string that already
 * contains a colon passes between types unchanged, while bare values and GUIDs get the prefix.
 * Equality, inequality and hashing all use the text after the last colon.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using System.ComponentModel;
using System.Linq;
using System;
using Newtonsoft.Json;
namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcTransformBaseProperty__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcTransformBaseProperty__Ref : ISdc__Ref
    {
        /// <summary>
        /// Placeholder ref built from Guid.Empty.
        /// </summary>
        static public SdcTransformBaseProperty__Ref Empty = new SdcTransformBaseProperty__Ref(System.Guid.Empty);
        /// <summary>
        /// The target type is the ISdcTransformBaseProperty interface, and the constant-scale and
        /// transform property refs widen to this ref.
        /// </summary>
        static public readonly Type TypeReferredTo = typeof(ISdcTransformBaseProperty);
            
        /// <summary>
        /// Prefix text, repeated as literals in both constructors.
        /// </summary>
        public const string Knuckle = "TRANSFORMBASEPROPERTY";
        
        /// <summary>
        /// The cast is explicit because the source may name another kind of property. Its string,
        /// prefix included, passes through unchanged.
        /// </summary>
        public static explicit operator SdcTransformBaseProperty__Ref(SdcProperty__Ref source)
        {
            return new SdcTransformBaseProperty__Ref(source.AsString);
        }

        public static implicit operator SdcProperty__Ref(SdcTransformBaseProperty__Ref source)
        {
            return new SdcProperty__Ref(source.AsString);
        }

        public static explicit operator SdcTransformBaseProperty__Ref(Sdc__Ref source)
        {
            return new SdcTransformBaseProperty__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcTransformBaseProperty__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
            
        /// <summary>
        /// "p1" becomes "TRANSFORMBASEPROPERTY:p1", while "TRANSFORMPROPERTY:p1" stays as given.
        /// This is how derived refs keep their own prefix when widened to this type.
        /// </summary>
        public SdcTransformBaseProperty__Ref(string value)
        {
            if (value.Contains(":"))
            {
                this.AsString = value;
            }
            else
            {
                this.AsString = "TRANSFORMBASEPROPERTY" + ":" + value;
            }
        }

        public SdcTransformBaseProperty__Ref(Guid source)
        {
                // Always writes this type's prefix, whatever GUID is supplied.
                this.AsString = "TRANSFORMBASEPROPERTY"+":"+source.ToString();
        }

        /// <summary>
        /// Parameterless construction creates a new random identity.
        /// </summary>
        public SdcTransformBaseProperty__Ref():this(Guid.NewGuid())
        {
        }
            
        /// <summary>
        /// An init setter, so with-expressions can swap the string without applying the prefix
        /// rule.
        /// </summary>
        public string AsString { get; init; }
        
        [JsonIgnore()]
        public Guid AsGuid
        {
            get
            {
                // Guid.Parse fails with FormatException if the last segment is not a GUID.
                return Guid.Parse(this.GuidString);
            }
        }
        
        public string GuidString
        {
            get
            {
                // "TRANSFORMPROPERTY:p1" yields "p1", and a string without a colon is returned
                // whole.
                return this.AsString.Split(':').Last();
            }
        }        
        
        public override string ToString()
        {
            return this.AsString;
        }
        
        public static bool operator == (SdcTransformBaseProperty__Ref lhs, SdcTransformBaseProperty__Ref rhs)
        {
            // Compares last segments only, so refs with different prefixes but the same GUID text
            // are equal.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcTransformBaseProperty__Ref lhs, SdcTransformBaseProperty__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }                            

        public bool Equals(SdcTransformBaseProperty__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            // Anything other than a boxed SdcTransformBaseProperty__Ref compares unequal.
            if (obj is SdcTransformBaseProperty__Ref)
            {
                var srcobj = (SdcTransformBaseProperty__Ref)obj;
                return this.Equals((SdcTransformBaseProperty__Ref)srcobj);
            }
            else
            {
                return false;
            }
        }

        public override int GetHashCode()
        {
            // Consistent with equality, because both read GuidString.
            return this.GuidString.GetHashCode();
        }
    }
}
