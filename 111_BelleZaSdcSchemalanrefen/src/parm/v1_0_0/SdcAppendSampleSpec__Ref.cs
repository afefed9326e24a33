/*
 * Typed, immutable reference to an append sample spec, stored as text of the form PREFIX:id with
 * APPENDSAMPLESPEC as the default prefix. Plain ids get the prefix, and text already holding a
 * colon is stored untouched. Casts to and from the sample-spec, extra-parameters, business-entity
 * and base reference types move that text across unchanged. Comparison and hashing use only the
 * part after the last colon. A value cast in from SdcSampleSpec__Ref therefore keeps its original
 * prefix, yet still equals an APPENDSAMPLESPEC reference with the same id.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcAppendSampleSpec__Ref>))]
    [JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcAppendSampleSpec__Ref : ISdc__Ref
    {
        /// <summary>
        /// Matches the literal prefix in both constructors. The constructors do not use this
        /// constant, so the two must be kept in step.
        /// </summary>
        public const string Knuckle = "APPENDSAMPLESPEC";
     
        /// <summary>
        /// Explicit casts narrow and implicit casts widen. None of them checks that the prefix fits
        /// the target type.
        /// </summary>
        public static explicit operator SdcAppendSampleSpec__Ref(SdcSampleSpec__Ref source)
        {
            return new SdcAppendSampleSpec__Ref(source.AsString);
        }
     
        public static implicit operator SdcSampleSpec__Ref(SdcAppendSampleSpec__Ref source)
        {
            return new SdcSampleSpec__Ref(source.AsString);
        }
     
        public static explicit operator SdcAppendSampleSpec__Ref(SdcHasExtraParameters__Ref source)
        {
            return new SdcAppendSampleSpec__Ref(source.AsString);
        }
     
        public static implicit operator SdcHasExtraParameters__Ref(SdcAppendSampleSpec__Ref source)
        {
            return new SdcHasExtraParameters__Ref(source.AsString);
        }
     
        public static explicit operator SdcAppendSampleSpec__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcAppendSampleSpec__Ref(source.AsString);
        }
     
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcAppendSampleSpec__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }
     
        public static explicit operator SdcAppendSampleSpec__Ref(Sdc__Ref source)
        {
            return new SdcAppendSampleSpec__Ref(source.AsString);
        }
     
        public static implicit operator Sdc__Ref(SdcAppendSampleSpec__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// "42" becomes "APPENDSAMPLESPEC:42"; "SAMPLESPEC:42" is kept exactly as given. Passing
        /// null throws at Contains.
        /// </summary>
        public SdcAppendSampleSpec__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = $"APPENDSAMPLESPEC:{value}";
            }
        }

        public SdcAppendSampleSpec__Ref(Guid source)
        {
            AsString = $"APPENDSAMPLESPEC:{source.ToString()}";
        }

        /// <summary>
        /// new() draws a new random Guid each time, so references made this way almost surely
        /// differ from one another.
        /// </summary>
        public SdcAppendSampleSpec__Ref() : this(System.Guid.NewGuid()) {}

        public string AsString { get; init; }
     
        /// <summary>
        /// Parses only the last colon-separated segment, and throws a FormatException if that
        /// segment is not Guid text.
        /// </summary>
        [JsonIgnoreAttribute]
        public System.Guid AsGuid => System.Guid.Parse(this.GuidString);
     
        // Used to compare guids
        public string GuidString => (AsString.Split(':')).Last();

        public override string ToString()
        {
            return AsString;
        }
        
        /// <summary>
        /// "X:7" and "Y:7" compare equal. "X:a:7" also equals "Z:7", since the split keeps only the
        /// final "7".
        /// </summary>
        public static Boolean operator==(SdcAppendSampleSpec__Ref lhs , SdcAppendSampleSpec__Ref rhs) => lhs.GuidString == rhs.GuidString;     

        public static Boolean operator!=(SdcAppendSampleSpec__Ref lhs , SdcAppendSampleSpec__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        public bool Equals(SdcAppendSampleSpec__Ref other)
        {
            return GuidString == other.GuidString;
        }

        /// <summary>
        /// Wraps Guid.Empty, so it equals any reference of this type ending in the same zero Guid
        /// text.
        /// </summary>
        public static SdcAppendSampleSpec__Ref Empty = new SdcAppendSampleSpec__Ref(Guid.Empty);

        public override bool Equals(object? obj)
        {
            return obj is SdcAppendSampleSpec__Ref t && Equals(t);
        }

        /// <summary>
        /// Agrees with equality, so references that differ only by prefix collide as dictionary
        /// keys.
        /// </summary>
        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }
     
        /// <summary>
        /// Points at the concrete SdcAppendSampleSpec class.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcAppendSampleSpec);
    }
}
