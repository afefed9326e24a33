/*
 * Wraps a reference to an SdcComputedParameter as a "PREFIX:id" string, built from a raw string, a
 * Guid or a newly generated Guid. The casts to and from the more general reference types carry the
 * string across unchanged, so one identifier can be viewed through any of them. Equality and
 * hashing look only at the text after the last colon, so references with different prefixes but
 * the same id compare equal.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_1_0
{
    /// <summary>
    /// A serializable reference to an SdcComputedParameter object
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcComputedParameter__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcComputedParameter__Ref : ISdc__Ref
    {
        /// <summary>
        /// Prefix that the constructors add when the given value has none.
        /// </summary>
        public const string Knuckle = "COMPUTEDPARAMETER";

        // explicit static casts from types this ref type is derived from
        // --------------------------------------------------------------------
        public static explicit operator SdcComputedParameter__Ref(SdcParameter__Ref source)
        {
            // This cast is explicit because the source may refer to any kind of parameter.
            // AsString passes through as it is, so a source string that contains a colon keeps its
            // own prefix.
            return new SdcComputedParameter__Ref(source.AsString);
        }

        public static implicit operator SdcParameter__Ref(SdcComputedParameter__Ref source)
        {
            // Widening cast: the whole AsString goes across, so nothing is lost.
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
            // Works like the cast from SdcParameter__Ref, but starts from the most general
            // reference type.
            return new SdcComputedParameter__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcComputedParameter__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }







        /// <summary>
        /// Any colon counts as a prefix. "abc" becomes "COMPUTEDPARAMETER:abc", while "X:abc" is
        /// stored as it is.
        /// </summary>
        public SdcComputedParameter__Ref(string value)
        {
            // ensure the string passed in is prefixed with the name, if not, prefix it
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}:{value}";
        }

        public SdcComputedParameter__Ref(Guid source)
        {
            // The Guid is interpolated in its default hyphenated form, which gives
            // "COMPUTEDPARAMETER:" followed by 36 characters.
            AsString = $"{Knuckle}:{source}";
        }

        /// <summary>
        /// Each call makes a new random Guid. default(SdcComputedParameter__Ref) skips this
        /// constructor and leaves AsString null.
        /// </summary>
        public SdcComputedParameter__Ref()
            : this(Guid.NewGuid())
        {
        }


        // REF: This is the property to change to point to a different object version
        public string AsString { get; init; }

        /// <summary>
        /// Guid.Parse throws a FormatException when the text after the last colon is not a Guid.
        /// </summary>
        [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Takes the segment after the last colon. "A:B:C" yields "C", and a string with no colon
        /// yields itself.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        /// <summary>
        /// Holds Guid.Empty under this type's prefix.
        /// </summary>
        public static SdcComputedParameter__Ref Empty = new SdcComputedParameter__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcComputedParameter);

        public override string ToString()
        {
            return AsString;
        }

        public static bool operator ==(SdcComputedParameter__Ref lhs, SdcComputedParameter__Ref rhs)
        {
            // Prefixes are ignored, so "X:1" equals "COMPUTEDPARAMETER:1".
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcComputedParameter__Ref lhs, SdcComputedParameter__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcComputedParameter__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object obj)
        {
            // Only a boxed value of this same struct type can match; other reference types give
            // false even when the id is the same.
            return obj is SdcComputedParameter__Ref p && Equals(p);
        }

        public override int GetHashCode()
        {
            // Hashes the same text that equality compares, which keeps equal references in the
            // same hash bucket.
            return GuidString.GetHashCode();
        }


    }
}
