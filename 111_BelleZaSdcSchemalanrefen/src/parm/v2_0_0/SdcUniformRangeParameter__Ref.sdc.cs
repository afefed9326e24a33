/*
 * Wraps a reference to an SdcUniformRangeParameter as a "PREFIX:id" string, built from a string, a
 * Guid or a fresh Guid. Narrowing casts come from the parameter, default/min/max, business-entity
 * and base reference types, and widening casts go back to each of them. Every cast copies AsString
 * unchanged. Comparison and hashing use only the segment after the last colon, so the prefix plays
 * no part in identity.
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
    /// A serializable reference to an SdcUniformRangeParameter object
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcUniformRangeParameter__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcUniformRangeParameter__Ref : ISdc__Ref
    {
        /// <summary>
        /// Prefix that the constructors put in front of a value that has no colon.
        /// </summary>
        public const string Knuckle = "UNIFORMRANGEPARAMETER";

        // explicit static casts from types this ref type is derived from
        // --------------------------------------------------------------------
        public static explicit operator SdcUniformRangeParameter__Ref(SdcParameter__Ref source)
        {
            // Explicit because the source could refer to any parameter kind; nothing here checks
            // what kind it is.
            return new SdcUniformRangeParameter__Ref(source.AsString);
        }

        public static implicit operator SdcParameter__Ref(SdcUniformRangeParameter__Ref source)
        {
            return new SdcParameter__Ref(source.AsString);
        }

        public static explicit operator SdcUniformRangeParameter__Ref(SdcHasDefaultMinMax__Ref source)
        {
            // Narrowing from the default/min/max holder reference; a prefixed source string keeps
            // its own prefix.
            return new SdcUniformRangeParameter__Ref(source.AsString);
        }

        public static implicit operator SdcHasDefaultMinMax__Ref(SdcUniformRangeParameter__Ref source)
        {
            // Widening to the default/min/max holder keeps the whole string.
            return new SdcHasDefaultMinMax__Ref(source.AsString);
        }

        public static explicit operator SdcUniformRangeParameter__Ref(SdcBusinessEntityAbstract__Ref source)
        {
            return new SdcUniformRangeParameter__Ref(source.AsString);
        }

        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcUniformRangeParameter__Ref source)
        {
            // Widening to the business-entity reference, again copying the string unchanged.
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }

        public static explicit operator SdcUniformRangeParameter__Ref(Sdc__Ref source)
        {
            return new SdcUniformRangeParameter__Ref(source.AsString);
        }

        public static implicit operator Sdc__Ref(SdcUniformRangeParameter__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }







        /// <summary>
        /// "42" becomes "UNIFORMRANGEPARAMETER:42", while any string that contains a colon is
        /// stored as it is.
        /// </summary>
        public SdcUniformRangeParameter__Ref(string value)
        {
            // ensure the string passed in is prefixed with the name, if not, prefix it
            if (value.Contains(":"))
            {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}:{value}";
        }

        public SdcUniformRangeParameter__Ref(Guid source)
        {
            // Builds the prefix, a colon and the Guid in its default hyphenated form.
            AsString = $"{Knuckle}:{source}";
        }

        /// <summary>
        /// Each call creates a new random Guid. default(SdcUniformRangeParameter__Ref) skips this
        /// constructor and leaves AsString null.
        /// </summary>
        public SdcUniformRangeParameter__Ref()
            : this(Guid.NewGuid())
        {
        }


        // REF: This is the property to change to point to a different object version
        public string AsString { get; init; }

        /// <summary>
        /// Parses the final segment, and throws a FormatException if it is not a Guid.
        /// </summary>
        [JsonIgnore] public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Text after the last colon. "A:B:C" gives "C", and a value with no colon gives the whole
        /// string.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        /// <summary>
        /// Guid.Empty with this type's prefix.
        /// </summary>
        public static SdcUniformRangeParameter__Ref Empty = new SdcUniformRangeParameter__Ref(Guid.Empty);

        /// <summary>
        /// Names the object type that this reference points to.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcUniformRangeParameter);

        public override string ToString()
        {
            return AsString;
        }

        public static bool operator ==(SdcUniformRangeParameter__Ref lhs, SdcUniformRangeParameter__Ref rhs)
        {
            // "X:5" and "UNIFORMRANGEPARAMETER:5" compare equal because only the final segment is
            // compared.
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcUniformRangeParameter__Ref lhs, SdcUniformRangeParameter__Ref rhs)
        {
            // The exact negation of operator ==.
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcUniformRangeParameter__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object obj)
        {
            // False for boxed values of any other type, even ones carrying the same id.
            return obj is SdcUniformRangeParameter__Ref p && Equals(p);
        }

        public override int GetHashCode()
        {
            // Uses the same segment as equality, so equal references always hash the same.
            return GuidString.GetHashCode();
        }


    }
}
