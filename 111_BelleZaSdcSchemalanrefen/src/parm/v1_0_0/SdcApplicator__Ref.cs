/*
 * Immutable reference to an applicator, held as PREFIX:id text that defaults to the APPLICATOR
 * prefix. Casts to and from the business-entity, has-files and base reference types carry the text
 * over unchanged. Equality and hashing compare only the text after the last colon. An explicit
 * cast from SdcBusinessEntityAbstract__Ref with text "OTHER:5" therefore yields a reference that
 * still reads "OTHER:5" and equals "APPLICATOR:5".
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
    [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcApplicator__Ref>))]
    [JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcApplicator__Ref : ISdc__Ref
    {
        /// <summary>
        /// The constructors repeat this text as a literal rather than reading the constant, so any
        /// change must be made in both places.
        /// </summary>
        public const string Knuckle = "APPLICATOR";
     
        /// <summary>
        /// Each cast passes AsString straight through. Text with a colon keeps its prefix, so no
        /// cast re-labels the reference.
        /// </summary>
        public static explicit operator SdcApplicator__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcApplicator__Ref(source.AsString);
        }
     
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcApplicator__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }
     
        public static explicit operator SdcApplicator__Ref(SdcHasFiles__Ref source)
        {
            return new SdcApplicator__Ref(source.AsString);
        }
     
        public static implicit operator SdcHasFiles__Ref(SdcApplicator__Ref source)
        {
            return new SdcHasFiles__Ref(source.AsString);
        }
     
        public static explicit operator SdcApplicator__Ref(Sdc__Ref source)
        {
            return new SdcApplicator__Ref(source.AsString);
        }
     
        public static implicit operator Sdc__Ref(SdcApplicator__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// "9" becomes "APPLICATOR:9", while "ADAMSAPPLICATOR:9" is stored unchanged. A null value
        /// throws at the Contains call.
        /// </summary>
        public SdcApplicator__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = $"APPLICATOR:{value}";
            }
        }

        public SdcApplicator__Ref(Guid source)
        {
            AsString = $"APPLICATOR:{source.ToString()}";
        }

        /// <summary>
        /// new() creates a reference around a fresh random Guid.
        /// </summary>
        public SdcApplicator__Ref() : this(System.Guid.NewGuid()) {}

        public string AsString { get; init; }
     
        /// <summary>
        /// Throws a FormatException when the segment after the last colon is not a Guid.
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
        /// Prefixes are ignored: "APPLICATOR:5" equals "ADAMSAPPLICATOR:5".
        /// </summary>
        public static Boolean operator==(SdcApplicator__Ref lhs , SdcApplicator__Ref rhs) => lhs.GuidString == rhs.GuidString;     

        public static Boolean operator!=(SdcApplicator__Ref lhs , SdcApplicator__Ref rhs) => lhs.GuidString != rhs.GuidString;
        
        public bool Equals(SdcApplicator__Ref other)
        {
            return GuidString == other.GuidString;
        }

        /// <summary>
        /// Made from Guid.Empty and equal to any reference whose last segment is that same text.
        /// </summary>
        public static SdcApplicator__Ref Empty = new SdcApplicator__Ref(Guid.Empty);

        public override bool Equals(object? obj)
        {
            return obj is SdcApplicator__Ref t && Equals(t);
        }

        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }
     
        /// <summary>
        /// Unlike the other references here, this one points at the interface ISdcApplicator rather
        /// than a concrete class.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(ISdcApplicator);
    }
}
