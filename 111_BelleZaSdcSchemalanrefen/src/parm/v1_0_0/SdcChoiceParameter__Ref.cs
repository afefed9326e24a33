/*
 * Typed, immutable reference to a choice parameter, kept as PREFIX:id text with CHOICEPARAMETER as
 * the default prefix. Casts to and from the parameter, business-entity and base reference types
 * reuse the text unchanged. Comparison and hashing read only the segment after the last colon. So
 * "PARAMETER:3" cast in from SdcParameter__Ref keeps that exact text and still equals
 * "CHOICEPARAMETER:3".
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
    [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcChoiceParameter__Ref>))]
    [JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcChoiceParameter__Ref : ISdc__Ref
    {
        /// <summary>
        /// The constructors write this prefix as a literal rather than reading the constant, so
        /// both must change together.
        /// </summary>
        public const string Knuckle = "CHOICEPARAMETER";
     
        /// <summary>
        /// Casts in are explicit and casts out are implicit. None of them checks or rewrites the
        /// prefix.
        /// </summary>
        public static explicit operator SdcChoiceParameter__Ref(SdcParameter__Ref source)
        {
            return new SdcChoiceParameter__Ref(source.AsString);
        }
     
        public static implicit operator SdcParameter__Ref(SdcChoiceParameter__Ref source)
        {
            return new SdcParameter__Ref(source.AsString);
        }
     
        public static explicit operator SdcChoiceParameter__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcChoiceParameter__Ref(source.AsString);
        }
     
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcChoiceParameter__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }
     
        public static explicit operator SdcChoiceParameter__Ref(Sdc__Ref source)
        {
            return new SdcChoiceParameter__Ref(source.AsString);
        }
     
        public static implicit operator Sdc__Ref(SdcChoiceParameter__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// Without a colon the prefix is added, so "3" becomes "CHOICEPARAMETER:3". With any colon
        /// the text is kept as is. A null value throws at Contains.
        /// </summary>
        public SdcChoiceParameter__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = $"CHOICEPARAMETER:{value}";
            }
        }

        public SdcChoiceParameter__Ref(Guid source)
        {
            AsString = $"CHOICEPARAMETER:{source.ToString()}";
        }

        /// <summary>
        /// Each new() wraps a fresh random Guid.
        /// </summary>
        public SdcChoiceParameter__Ref() : this(System.Guid.NewGuid()) {}

        public string AsString { get; init; }
     
        /// <summary>
        /// Throws a FormatException if the last segment is not Guid text, for example
        /// "CHOICEPARAMETER:3".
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
        /// Only the part after the last colon counts: "P:3" and "Q:3" are equal.
        /// </summary>
        public static Boolean operator==(SdcChoiceParameter__Ref lhs , SdcChoiceParameter__Ref rhs) => lhs.GuidString == rhs.GuidString;     

        public static Boolean operator!=(SdcChoiceParameter__Ref lhs , SdcChoiceParameter__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        public bool Equals(SdcChoiceParameter__Ref other)
        {
            return GuidString == other.GuidString;
        }

        /// <summary>
        /// Built from Guid.Empty. It equals any reference of this type that ends in the same Guid
        /// text.
        /// </summary>
        public static SdcChoiceParameter__Ref Empty = new SdcChoiceParameter__Ref(Guid.Empty);

        public override bool Equals(object? obj)
        {
            return obj is SdcChoiceParameter__Ref t && Equals(t);
        }

        /// <summary>
        /// Uses the same segment as equality, so references that differ only in prefix share a
        /// hash.
        /// </summary>
        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }
     
        public static readonly Type TypeReferredTo = typeof(SdcChoiceParameter);
    }
}
