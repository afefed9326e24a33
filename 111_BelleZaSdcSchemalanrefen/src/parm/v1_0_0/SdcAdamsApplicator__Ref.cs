/*
 * Wraps an identifier string as an immutable, typed reference whose text has the form PREFIX:id,
 * with ADAMSAPPLICATOR as the prefix for values this type builds itself. Constructors add that
 * prefix only when the given text has no colon. The cast operators pass the same text to and from
 * the broader reference types. Equality and hashing look only at the segment after the last colon.
 * So a reference reached by an explicit cast keeps its source's prefix: "APPLICATOR:x" cast to
 * this type still reads "APPLICATOR:x" and compares equal to "ADAMSAPPLICATOR:x".
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    /// <summary>
    /// Text conversion and JSON reading and writing go through the two converter classes named
    /// here, not through members of this struct.
    /// </summary>
    [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcAdamsApplicator__Ref>))]
    [JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcAdamsApplicator__Ref : ISdc__Ref
    {
        /// <summary>
        /// Same text as the prefix literal the constructors write. The constructors do not read
        /// this constant, so the two must be changed together.
        /// </summary>
        public const string Knuckle = "ADAMSAPPLICATOR";
     
        /// <summary>
        /// Casts from broader reference types are explicit and casts to them are implicit. Each one
        /// hands AsString over unchanged, and the string constructor keeps any text that already
        /// holds a colon.
        /// </summary>
        public static explicit operator SdcAdamsApplicator__Ref(SdcApplicator__Ref source)
        {
            return new SdcAdamsApplicator__Ref(source.AsString);
        }
     
        public static implicit operator SdcApplicator__Ref(SdcAdamsApplicator__Ref source)
        {
            return new SdcApplicator__Ref(source.AsString);
        }
     
        public static explicit operator SdcAdamsApplicator__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcAdamsApplicator__Ref(source.AsString);
        }
     
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcAdamsApplicator__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }
     
        public static explicit operator SdcAdamsApplicator__Ref(SdcHasFiles__Ref source)
        {
            return new SdcAdamsApplicator__Ref(source.AsString);
        }
     
        public static implicit operator SdcHasFiles__Ref(SdcAdamsApplicator__Ref source)
        {
            return new SdcHasFiles__Ref(source.AsString);
        }
     
        public static explicit operator SdcAdamsApplicator__Ref(Sdc__Ref source)
        {
            return new SdcAdamsApplicator__Ref(source.AsString);
        }
     
        public static implicit operator Sdc__Ref(SdcAdamsApplicator__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// Any colon anywhere keeps the value as given, and the prefix is not checked: "abc"
        /// becomes "ADAMSAPPLICATOR:abc", while "FOO:abc" stays "FOO:abc". A null value fails at
        /// the Contains call.
        /// </summary>
        public SdcAdamsApplicator__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = $"ADAMSAPPLICATOR:{value}";
            }
        }

        public SdcAdamsApplicator__Ref(Guid source)
        {
            AsString = $"ADAMSAPPLICATOR:{source.ToString()}";
        }

        /// <summary>
        /// Each call to new() draws a fresh random Guid, so references made this way almost surely
        /// differ from one another.
        /// </summary>
        public SdcAdamsApplicator__Ref() : this(System.Guid.NewGuid()) {}

        public string AsString { get; init; }
     
        /// <summary>
        /// Guid.Parse throws a FormatException when the last segment is not Guid text, as with
        /// "ADAMSAPPLICATOR:abc".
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
        /// The prefix plays no part: "A:1" equals "B:1", and "A:x:1" equals "C:1", because only "1"
        /// is compared.
        /// </summary>
        public static Boolean operator==(SdcAdamsApplicator__Ref lhs , SdcAdamsApplicator__Ref rhs) => lhs.GuidString == rhs.GuidString;     

        public static Boolean operator!=(SdcAdamsApplicator__Ref lhs , SdcAdamsApplicator__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        public bool Equals(SdcAdamsApplicator__Ref other)
        {
            return GuidString == other.GuidString;
        }

        /// <summary>
        /// Built from Guid.Empty, so it equals any reference of this type whose last segment is
        /// that same Guid text.
        /// </summary>
        public static SdcAdamsApplicator__Ref Empty = new SdcAdamsApplicator__Ref(Guid.Empty);

        public override bool Equals(object? obj)
        {
            return obj is SdcAdamsApplicator__Ref t && Equals(t);
        }

        /// <summary>
        /// Two references that differ only in prefix produce the same hash and match as the same
        /// dictionary key.
        /// </summary>
        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }
     
        public static readonly Type TypeReferredTo = typeof(SdcAdamsApplicator);
    }
}
