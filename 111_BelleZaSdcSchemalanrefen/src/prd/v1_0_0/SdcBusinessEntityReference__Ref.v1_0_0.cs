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
    /// SDC Reference to an instance of SdcBusinessEntityReference.
    /// Encoded as BUSINESSENTITYREFERENCE:guid.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcBusinessEntityReference__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcBusinessEntityReference__Ref : ISdc__Ref
    {
        /// <summary>
        /// Knuckle prefix for this reference type.
        /// </summary>
        public const string Knuckle = "BUSINESSENTITYREFERENCE";

        /// <summary>
        /// The one-and-only (empty) instance of the reference
        /// </summary>
        public static SdcBusinessEntityReference__Ref Empty = new SdcBusinessEntityReference__Ref(Guid.Empty);

        /// <summary>
        /// Downcast from base property type.
        /// </summary>
        public static explicit operator SdcBusinessEntityReference__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcBusinessEntityReference__Ref(source.AsString);

        /// <summary>
        /// Upcast to base property type.
        /// </summary>
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcBusinessEntityReference__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);

        /// <summary>
        /// Converts from a base reference to this subclass reference.
        /// </summary>
        /// <param name="source">Source base reference</param>
        public static explicit operator SdcBusinessEntityReference__Ref(Sdc__Ref source) => new SdcBusinessEntityReference__Ref(source.AsString);

        /// <summary>
        /// Converts from this subclass reference to a base reference.
        /// </summary>
        /// <param name="source">Source subclass reference</param>
        public static implicit operator Sdc__Ref(SdcBusinessEntityReference__Ref source) => new Sdc__Ref(source.AsString);

        /// <summary>
        /// Constructor - accepts an encoded KNUCKLE:GUID string, or a bare GUID string
        /// to which the knuckle prefix of this reference type is added.
        /// </summary>
        public SdcBusinessEntityReference__Ref(string value)
        {
            // A colon anywhere means the string is taken as already encoded, and its prefix is not
            // checked against BUSINESSENTITYREFERENCE. Conversions from the abstract reference or
            // Sdc__Ref therefore keep their original prefix. A null value throws
            // NullReferenceException.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = SdcBusinessEntityReference__Ref.Knuckle + ":" + value;
        }

        /// <summary>
        /// Constructs a reference to the given Guid.
        /// </summary>
        /// <param name="source">Source Guid</param>
        public SdcBusinessEntityReference__Ref(Guid source)
        {
            // The default Guid format is lowercase with hyphens. Guid.Empty yields an all-zero
            // GUID part after the prefix and colon; that is the Empty value.
            AsString = SdcBusinessEntityReference__Ref.Knuckle + ":" + source.ToString();
        }

        /// <summary>
        /// Constructor for a newly generated Guid.
        /// </summary>
        public SdcBusinessEntityReference__Ref() : this(Guid.NewGuid())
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
            // Everything up to and including the last colon is dropped, so "X:Y:guid" yields
            // "guid". An instance created by default(...) has a null AsString and throws on
            // access.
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
        public static bool operator ==(SdcBusinessEntityReference__Ref lhs, SdcBusinessEntityReference__Ref rhs)
        {
            // The prefix is ignored and only the GUID text is compared, ordinally and
            // case-sensitively. Differently prefixed values with the same GUID are equal; the same
            // GUID in different letter case is not.
            return lhs.GuidString == rhs.GuidString;
        }

        /// <summary>
        /// Operator overload to compare two reference instances for inequality.
        /// </summary>
        /// <param name="lhs">Left instance to operator !=</param>
        /// <param name="rhs">Right instance to operator !=</param>
        /// <returns><c>true</c> if the two reference instances, and not equal.</returns>
        public static bool operator !=(SdcBusinessEntityReference__Ref lhs, SdcBusinessEntityReference__Ref rhs)
        {
            // Defined as the inverse of operator ==; any change to one must be mirrored in the
            // other.
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Compares two instances for equality
        /// </summary>
        /// <param name="other">Instance being compared against</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public bool Equals(SdcBusinessEntityReference__Ref other)
        {
            // Uses the same key as GetHashCode so that equal values hash alike.
            return this.GuidString == other.GuidString;
        }

        /// <summary>
        /// Compares two instances for equality
        /// </summary>
        /// <param name="obj">Object being compared against assumed to be an instance of SdcBusinessEntityReference__Ref</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public override bool Equals(object obj)
        {
            // Returns false for any object that is not this exact struct type, even when its GUID
            // matches. A boxed base reference must be converted before comparing.
            if (obj is SdcBusinessEntityReference__Ref)
            {
                var other = (SdcBusinessEntityReference__Ref)obj;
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
            // Based on the GUID text alone, as equality is. string hashes differ between
            // processes, so this value is only valid in memory.
            return this.GuidString.GetHashCode();
        }

        /// <summary>
        /// The reference class.
        /// This is used by the SDC Runtime Model to create the right class type.
        /// </summary>
        public readonly static Type TypeReferredTo = typeof(SdcBusinessEntityReference);
    }
}
