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
    /// SDC Reference to an instance of SdcBusinessEntityGroup.
    /// Encoded as BUSINESSENTITYGROUP:guid.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcBusinessEntityGroup__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcBusinessEntityGroup__Ref : ISdc__Ref
    {
        /// <summary>
        /// Knuckle prefix for this reference type.
        /// </summary>
        public const string Knuckle = "BUSINESSENTITYGROUP";

        /// <summary>
        /// The one-and-only (empty) instance of the reference
        /// </summary>
        public static SdcBusinessEntityGroup__Ref Empty = new SdcBusinessEntityGroup__Ref(Guid.Empty);

        /// <summary>
        /// Downcast from base property type.
        /// </summary>
        public static explicit operator SdcBusinessEntityGroup__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcBusinessEntityGroup__Ref(source.AsString);

        /// <summary>
        /// Upcast to base property type.
        /// </summary>
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcBusinessEntityGroup__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);

        /// <summary>
        /// Converts from a base reference to this subclass reference.
        /// </summary>
        /// <param name="source">Source base reference</param>
        public static explicit operator SdcBusinessEntityGroup__Ref(Sdc__Ref source) => new SdcBusinessEntityGroup__Ref(source.AsString);

        /// <summary>
        /// Converts from this subclass reference to a base reference.
        /// </summary>
        /// <param name="source">Source subclass reference</param>
        public static implicit operator Sdc__Ref(SdcBusinessEntityGroup__Ref source) => new Sdc__Ref(source.AsString);

        /// <summary>
        /// Constructor - accepts an encoded KNUCKLE:GUID string, or a bare GUID string
        /// to which the knuckle prefix of this reference type is added.
        /// </summary>
        public SdcBusinessEntityGroup__Ref(string value)
        {
            // A string that already contains a colon is kept as is. A
            // BUSINESSENTITYABSTRACT-prefixed value arriving through the explicit downcast
            // therefore keeps that prefix and is not rewritten to BUSINESSENTITYGROUP. A null
            // value throws NullReferenceException.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = SdcBusinessEntityGroup__Ref.Knuckle + ":" + value;
        }

        /// <summary>
        /// Constructs a reference to the given Guid.
        /// </summary>
        /// <param name="source">Source Guid</param>
        public SdcBusinessEntityGroup__Ref(Guid source)
        {
            // Uses the default "D" Guid format, for example the prefix, a colon, then 36 lowercase
            // hex-and-hyphen characters. The Empty field is built through this constructor with an
            // all-zero GUID.
            AsString = SdcBusinessEntityGroup__Ref.Knuckle + ":" + source.ToString();
        }

        /// <summary>
        /// Constructor for a newly generated Guid.
        /// </summary>
        public SdcBusinessEntityGroup__Ref() : this(Guid.NewGuid())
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
            // Takes the segment after the last colon, so the prefix has no effect on GuidString or
            // AsGuid. A default(...) instance, which skips every constructor, has a null AsString
            // and throws here.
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
        public static bool operator ==(SdcBusinessEntityGroup__Ref lhs, SdcBusinessEntityGroup__Ref rhs)
        {
            // Equality ignores the prefix and compares the GUID text ordinally. Two values that
            // differ only in prefix are equal, and two values whose GUID text differs only in
            // letter case are not.
            return lhs.GuidString == rhs.GuidString;
        }

        /// <summary>
        /// Operator overload to compare two reference instances for inequality.
        /// </summary>
        /// <param name="lhs">Left instance to operator !=</param>
        /// <param name="rhs">Right instance to operator !=</param>
        /// <returns><c>true</c> if the two reference instances, and not equal.</returns>
        public static bool operator !=(SdcBusinessEntityGroup__Ref lhs, SdcBusinessEntityGroup__Ref rhs)
        {
            // Must remain the exact negation of operator ==.
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Compares two instances for equality
        /// </summary>
        /// <param name="other">Instance being compared against</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public bool Equals(SdcBusinessEntityGroup__Ref other)
        {
            // Kept in step with GetHashCode, since both use only GuidString.
            return this.GuidString == other.GuidString;
        }

        /// <summary>
        /// Compares two instances for equality
        /// </summary>
        /// <param name="obj">Object being compared against assumed to be an instance of SdcBusinessEntityGroup__Ref</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public override bool Equals(object obj)
        {
            // Values of any other type return false, including an SdcBusinessEntityAbstract__Ref
            // with the same GUID. Convert explicitly before comparing across reference kinds.
            if (obj is SdcBusinessEntityGroup__Ref)
            {
                var other = (SdcBusinessEntityGroup__Ref)obj;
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
            // Hashes only the GUID text, matching equality. The value is randomized per process
            // and cannot be stored or sent.
            return this.GuidString.GetHashCode();
        }

        /// <summary>
        /// The reference class.
        /// This is used by the SDC Runtime Model to create the right class type.
        /// </summary>
        public readonly static Type TypeReferredTo = typeof(SdcBusinessEntityGroup);
    }
}
