/*
 * Immutable reference to a computed parameter, stored as PREFIX:id text with COMPUTEDPARAMETER as
 * the default prefix. Casts to and from the parameter, business-entity and base reference types
 * carry the text over unchanged. Equality and hashing compare only the text after the last colon.
 * A value cast in from SdcParameter__Ref as "PARAMETER:8" therefore keeps that text and equals
 * "COMPUTEDPARAMETER:8".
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
    [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcComputedParameter__Ref>))]
    [JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcComputedParameter__Ref : ISdc__Ref
    {
        /// <summary>
        /// The constructors write this prefix as a literal rather than reading the constant, so the
        /// two must be kept in step.
        /// </summary>
        public const string Knuckle = "COMPUTEDPARAMETER";
     
        /// <summary>
        /// Each cast builds a new reference from AsString. Text already holding a colon is stored
        /// unchanged, so the source's prefix survives.
        /// </summary>
        public static explicit operator SdcComputedParameter__Ref(SdcParameter__Ref source)
        {
            return new SdcComputedParameter__Ref(source.AsString);
        }
     
        public static implicit operator SdcParameter__Ref(SdcComputedParameter__Ref source)
        {
            return new SdcParameter__Ref(source.AsString);
        }
     
        public static explicit operator SdcComputedParameter__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcComputedParameter__Ref(source.AsString);
        }
     
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcComputedParameter__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }
     
        public static explicit operator SdcComputedParameter__Ref(Sdc__Ref source)
        {
            return new SdcComputedParameter__Ref(source.AsString);
        }
     
        public static implicit operator Sdc__Ref(SdcComputedParameter__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// "8" becomes "COMPUTEDPARAMETER:8"; "X:8" is kept as given. A null value fails at the
        /// Contains call.
        /// </summary>
        public SdcComputedParameter__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = $"COMPUTEDPARAMETER:{value}";
            }
        }

        public SdcComputedParameter__Ref(Guid source)
        {
            AsString = $"COMPUTEDPARAMETER:{source.ToString()}";
        }

        /// <summary>
        /// new() wraps a freshly drawn random Guid.
        /// </summary>
        public SdcComputedParameter__Ref() : this(System.Guid.NewGuid()) {}

        public string AsString { get; init; }
     
        /// <summary>
        /// Throws a FormatException if the segment after the last colon is not a Guid.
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
        /// Prefixes are ignored, so "A:8" equals "B:8". "A:b:8" equals them too, because the split
        /// keeps only "8".
        /// </summary>
        public static Boolean operator==(SdcComputedParameter__Ref lhs , SdcComputedParameter__Ref rhs) => lhs.GuidString == rhs.GuidString;     

        public static Boolean operator!=(SdcComputedParameter__Ref lhs , SdcComputedParameter__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        public bool Equals(SdcComputedParameter__Ref other)
        {
            return GuidString == other.GuidString;
        }

        /// <summary>
        /// Wraps Guid.Empty and equals any reference of this type ending in the same Guid text.
        /// </summary>
        public static SdcComputedParameter__Ref Empty = new SdcComputedParameter__Ref(Guid.Empty);

        public override bool Equals(object? obj)
        {
            return obj is SdcComputedParameter__Ref t && Equals(t);
        }

        /// <summary>
        /// Matches equality, so references differing only by prefix land on the same dictionary
        /// key.
        /// </summary>
        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }
     
        public static readonly Type TypeReferredTo = typeof(SdcComputedParameter);
    }
}
