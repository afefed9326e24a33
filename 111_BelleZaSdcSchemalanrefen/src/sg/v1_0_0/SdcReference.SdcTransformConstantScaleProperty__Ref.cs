/*
 * Identifies a constant-scale transform property by a prefixed string and links it into a chain of
 * reference types: base transform property, property and generic ref. Widening to any of these is
 * implicit and narrowing is explicit. Each step hands over AsString, so a string that contains a
 * colon crosses every conversion unchanged, prefix included. The GUID segment after the last colon
 * drives parsing, equality and hashing.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using System.ComponentModel;
using System.Linq;
using System;
using Newtonsoft.Json;
namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcTransformConstantScaleProperty__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcTransformConstantScaleProperty__Ref : ISdc__Ref
    {
        /// <summary>
        /// Shared ref built from Guid.Empty, equal to any ref of this type with the same trailing
        /// segment.
        /// </summary>
        static public SdcTransformConstantScaleProperty__Ref Empty = new SdcTransformConstantScaleProperty__Ref(System.Guid.Empty);
        /// <summary>
        /// Names the concrete SdcTransformConstantScaleProperty class as the referred type.
        /// </summary>
        static public readonly Type TypeReferredTo = typeof(SdcTransformConstantScaleProperty);
            
        /// <summary>
        /// Prefix text, which the string and Guid constructors repeat as literals.
        /// </summary>
        public const string Knuckle = "TRANSFORMCONSTANTSCALEPROPERTY";
        
        /// <summary>
        /// A string like TRANSFORMPROPERTY:g is kept as given, so the result can carry another
        /// property kind's prefix. It still equals a true constant-scale ref with the same g.
        /// </summary>
        public static explicit operator SdcTransformConstantScaleProperty__Ref(SdcTransformBaseProperty__Ref source)
        {
            return new SdcTransformConstantScaleProperty__Ref(source.AsString);
        }

        /// <summary>
        /// SdcTransformBaseProperty__Ref keeps TRANSFORMCONSTANTSCALEPROPERTY:g unchanged, so
        /// widening and then casting back gives an equal ref with the identical string.
        /// </summary>
        public static implicit operator SdcTransformBaseProperty__Ref(SdcTransformConstantScaleProperty__Ref source)
        {
            return new SdcTransformBaseProperty__Ref(source.AsString);
        }

        /// <summary>
        /// Skips the base transform level; the source string is reused as is whenever it contains a
        /// colon.
        /// </summary>
        public static explicit operator SdcTransformConstantScaleProperty__Ref(SdcProperty__Ref source)
        {
            return new SdcTransformConstantScaleProperty__Ref(source.AsString);
        }
        
        public static implicit operator SdcProperty__Ref(SdcTransformConstantScaleProperty__Ref source)
        {
            return new SdcProperty__Ref(source.AsString);
        }

        /// <summary>
        /// Narrowing from the generic ref follows the same pass-through rule as the other explicit
        /// casts.
        /// </summary>
        public static explicit operator SdcTransformConstantScaleProperty__Ref(Sdc__Ref source)
        {
            return new SdcTransformConstantScaleProperty__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcTransformConstantScaleProperty__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
            
        /// <summary>
        /// "s9" becomes "TRANSFORMCONSTANTSCALEPROPERTY:s9", while any string with a colon is
        /// stored untouched. Passing null throws at Contains.
        /// </summary>
        public SdcTransformConstantScaleProperty__Ref(string value)
        {
            if (value.Contains(":"))
            {
                this.AsString = value;
            }
            else
            {
                this.AsString = "TRANSFORMCONSTANTSCALEPROPERTY" + ":" + value;
            }
        }

        public SdcTransformConstantScaleProperty__Ref(Guid source)
        {
                // The GUID is rendered in hyphenated form, so AsGuid can parse it back.
                this.AsString = "TRANSFORMCONSTANTSCALEPROPERTY"+":"+source.ToString();
        }

        /// <summary>
        /// Each call draws a fresh GUID. default(...) bypasses this constructor and leaves AsString
        /// null.
        /// </summary>
        public SdcTransformConstantScaleProperty__Ref():this(Guid.NewGuid())
        {
        }
            
        public string AsString { get; init; }
        
        [JsonIgnore()]
        public Guid AsGuid
        {
            get
            {
                // Throws FormatException when the trailing text is not a GUID.
                return Guid.Parse(this.GuidString);
            }
        }
        
        public string GuidString
        {
            get
            {
                // "A:B:C" gives "C". Only the final colon-separated piece counts.
                return this.AsString.Split(':').Last();
            }
        }        
        
        public override string ToString()
        {
            return this.AsString;
        }
        
        public static bool operator == (SdcTransformConstantScaleProperty__Ref lhs, SdcTransformConstantScaleProperty__Ref rhs)
        {
            // Uses ordinal, case-sensitive string comparison of the last segments only.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcTransformConstantScaleProperty__Ref lhs, SdcTransformConstantScaleProperty__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }                            

        public bool Equals(SdcTransformConstantScaleProperty__Ref other)
        {
            return this.GuidString == other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            // Only the same struct type, boxed, can match. A base-property ref with an identical
            // string returns false here.
            if (obj is SdcTransformConstantScaleProperty__Ref)
            {
                var srcobj = (SdcTransformConstantScaleProperty__Ref)obj;
                return this.Equals((SdcTransformConstantScaleProperty__Ref)srcobj);
            }
            else
            {
                return false;
            }
        }

        public override int GetHashCode()
        {
            // Hashes the segment that equality compares, keeping the two consistent.
            return this.GuidString.GetHashCode();
        }
    }
}
