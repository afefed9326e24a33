using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
    /// <summary>
    /// SDC Reference to an instance of SdcBusinessEntityAbstract.
    /// Encoded as BUSINESSENTITYABSTRACT:guid.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcBusinessEntityAbstract__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcBusinessEntityAbstract__Ref : ISdc__Ref
    {
        /// <summary>
        /// Knuckle prefix for this reference type.
        /// </summary>
        public const string Knuckle = "BUSINESSENTITYABSTRACT";

        /// <summary>
        /// The one-and-only (empty) instance of the reference
        /// </summary>
        public static SdcBusinessEntityAbstract__Ref Empty = new SdcBusinessEntityAbstract__Ref(Guid.Empty);

        /// <summary>
        /// Converts from a base reference to this subclass reference.
        /// </summary>
        /// <param name="source">Source base reference</param>
        public static explicit operator SdcBusinessEntityAbstract__Ref(Sdc__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);

        /// <summary>
        /// Converts from this subclass reference to a base reference.
        /// </summary>
        /// <param name="source">Source subclass reference</param>
        public static implicit operator Sdc__Ref(SdcBusinessEntityAbstract__Ref source) => new Sdc__Ref(source.AsString);

        /// <summary>
        /// Constructor - accepts an encoded KNUCKLE:GUID string, or a bare GUID string
        /// to which the knuckle prefix of this reference type is added.
        /// </summary>
        public SdcBusinessEntityAbstract__Ref(string value)
        {
            // A value that already contains a colon is stored unchanged, whatever its prefix, so a
            // string carrying another reference type's prefix keeps that prefix. Only a bare value
            // gets this type's prefix. A null value throws NullReferenceException here.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = SdcBusinessEntityAbstract__Ref.Knuckle + ":" + value;
        }

        /// <summary>
        /// Constructs a reference to the given Guid.
        /// </summary>
        /// <param name="source">Source Guid</param>
        public SdcBusinessEntityAbstract__Ref(Guid source)
        {
            // Guid.ToString() with no format gives the lowercase hyphenated "D" form, so this
            // produces e.g. "BUSINESSENTITYABSTRACT:" followed by 36 characters. Guid.Empty gives
            // an all-zero GUID part, which is what Empty holds.
            AsString = SdcBusinessEntityAbstract__Ref.Knuckle + ":" + source.ToString();
        }

        /// <summary>
        /// Constructor for a newly generated Guid.
        /// </summary>
        public SdcBusinessEntityAbstract__Ref() : this(Guid.NewGuid())
        {
        }

        /// <summary>
        /// String encoding (KNUCKLE:GUID) of the reference string.
        /// </summary>
        public string AsString { get; init; }

        /// <summary>
        /// Return Guid 
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); }}

        /// <summary>
        /// GUIDSTRING
        /// </summary>
        public string GuidString
        {
            // Returns the text after the last colon, or the whole string if there is none. "A:B:x"
            // gives "x". The prefix is never checked, and an instance made with default(...) has a
            // null AsString and throws here.
            get { return AsString.Split(':').Last(); }
        }

        /// <summary>
        /// Converts to string form.
        /// </summary>
        /// <returns>This object as string encoding (KNUCKLE:GUID).</returns>
        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Operator overload to compare two reference instances for equality.
        /// </summary>
        /// <param name="lhs">Left instance to operator ==</param>
        /// <param name="rhs">Right instance to operator ==</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public static bool operator ==(SdcBusinessEntityAbstract__Ref lhs, SdcBusinessEntityAbstract__Ref rhs)
        {
            // Only the GUID part is compared, so two values with different prefixes but the same
            // GUID text compare equal. The comparison is ordinal and case-sensitive, so GUID text
            // that differs only in letter case compares unequal.
            return lhs.GuidString == rhs.GuidString;
        }

        /// <summary>
        /// Operator overload to compare two reference instances for inequality.
        /// </summary>
        /// <param name="lhs">Left instance to operator !=</param>
        /// <param name="rhs">Right instance to operator !=</param>
        /// <returns><c>true</c> if the two reference instances, and not equal.</returns>
        public static bool operator !=(SdcBusinessEntityAbstract__Ref lhs, SdcBusinessEntityAbstract__Ref rhs)
        {
            // Always the negation of operator ==, so the two must change together.
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Compares two instances for equality
        /// </summary>
        /// <param name="other">Instance being compared against</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public bool Equals(SdcBusinessEntityAbstract__Ref other)
        {
            // Must stay consistent with GetHashCode, which also hashes only GuidString.
            return this.GuidString == other.GuidString;
        }

        /// <summary>
        /// Compares two instances for equality
        /// </summary>
        /// <param name="obj">Object being compared against assumed to be an instance of SdcBusinessEntityAbstract__Ref</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public override bool Equals(object obj)
        {
            // Only a boxed value of this exact struct type can be equal. An Sdc__Ref or another
            // reference struct with the same GUID returns false here, even though converting it
            // first would compare equal.
            if (obj is SdcBusinessEntityAbstract__Ref)
            {
                var other = (SdcBusinessEntityAbstract__Ref)obj;
                return this.Equals(other);
            }
            else
                return false;
        }

        /// <summary>
        /// Get hash code
        /// </summary>
        /// <returns>Hash code for this instance</returns>
        public override int GetHashCode()
        {
            // Hashes the same GUID text that equality compares, so equal values land in the same
            // dictionary bucket. string.GetHashCode is randomized per process, so the hash must
            // not be persisted.
            return this.GuidString.GetHashCode();
        }
        /// <summary>
        /// The type being referenced here.  Reflection trick to determine at runtime in SdcRuntimeModel.
        /// </summary>
        public readonly static Type TypeReferredTo = typeof(ISdcBusinessEntityAbstract);

    }
}
