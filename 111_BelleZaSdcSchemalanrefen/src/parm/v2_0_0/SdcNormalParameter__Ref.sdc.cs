/*
 * Wraps a reference to an SdcNormalParameter as a "PREFIX:id" string. Casts link it to three more
 * general reference types: parameter, default/min/max holder and business entity, plus the base
 * Sdc__Ref. Each cast copies AsString, so the id survives a round trip through any of them.
 * Equality, inequality and hashing compare only the part after the last colon, which ignores the
 * prefix.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.parm.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.parm.v2_0_0
{
    /// <summary>
    /// A serializable reference to an SdcNormalParameter object
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcNormalParameter__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcNormalParameter__Ref : ISdc__Ref
    {
        /// <summary>
        /// Prefix added to a string or Guid that arrives without one.
        /// </summary>
        public const string Knuckle = "NORMALPARAMETER";

        // explicit static casts from types this ref type is derived from
        // --------------------------------------------------------------------
        public static explicit operator SdcNormalParameter__Ref(SdcParameter__Ref source)
        {
            // Narrowing from the general parameter reference is explicit because nothing checks
            // what the source points at; AsString passes through unchanged.
            return new SdcNormalParameter__Ref(source.AsString);
        }

        public static implicit operator SdcParameter__Ref(SdcNormalParameter__Ref source)
        {
            return new SdcParameter__Ref(source.AsString);
        }

        /// <summary>
        /// SdcHasDefaultMinMax__Ref is a second parent, so the same id can go to code that handles
        /// any holder of default, min and max values.
        /// </summary>
        public static explicit operator SdcNormalParameter__Ref(SdcHasDefaultMinMax__Ref source)
        {
            return new SdcNormalParameter__Ref(source.AsString);
        }

        public static implicit operator SdcHasDefaultMinMax__Ref(SdcNormalParameter__Ref source)
        {
            // Widening to the default/min/max reference keeps the full string, prefix included.
            return new SdcHasDefaultMinMax__Ref(source.AsString);
        }

        public static explicit operator SdcNormalParameter__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcNormalParameter__Ref(source.AsString);
        }

        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcNormalParameter__Ref source)
        {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcNormalParameter__Ref(Sdc__Ref source)
        {
            // Narrowing from the base Sdc__Ref; if the source string has a colon, its prefix is
            // kept.
            return new SdcNormalParameter__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcNormalParameter__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }







        /// <summary>
        /// A value without a colon gets the prefix, so "7" becomes "NORMALPARAMETER:7". "P:7" has a
        /// colon and is kept as it is.
        /// </summary>
        public SdcNormalParameter__Ref(string value)
        {
            // ensure the string passed in is prefixed with the name, if not, prefix it
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}:{value}";
        }

        public SdcNormalParameter__Ref(Guid source)
        {
            // Formats the Guid with its default hyphenated form after the prefix.
            AsString = $"{Knuckle}:{source}";
        }

        /// <summary>
        /// Each call creates a new random Guid. A default struct value skips this constructor and
        /// leaves AsString null.
        /// </summary>
        public SdcNormalParameter__Ref()
            : this(Guid.NewGuid())
        {
        }


        // REF: This is the property to change to point to a different object version
        public string AsString { get; init; }

        /// <summary>
        /// Throws a FormatException if the final segment is not a valid Guid.
        /// </summary>
        [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Returns the text after the last colon. "NORMALPARAMETER:ab" yields "ab".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        /// <summary>
        /// Guid.Empty under this type's prefix.
        /// </summary>
        public static SdcNormalParameter__Ref Empty = new SdcNormalParameter__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcNormalParameter);

        public override string ToString()
        {
            return AsString;
        }

        public static bool operator ==(SdcNormalParameter__Ref lhs, SdcNormalParameter__Ref rhs)
        {
            // Two references with different prefixes but the same final segment compare equal.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcNormalParameter__Ref lhs, SdcNormalParameter__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcNormalParameter__Ref other)
        {
            // Same comparison as operator ==, so the operator and Equals always agree.
            return GuidString == other.GuidString;
        }

        public override bool Equals(object obj)
        {
            // A boxed reference of any other struct type never matches, even with the same id.
            return obj is SdcNormalParameter__Ref p && Equals(p);
        }

        public override int GetHashCode()
        {
            // Hashes the compared segment only, in line with equality.
            return GuidString.GetHashCode();
        }


    }
}
