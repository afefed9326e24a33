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
    /// SDC Reference to an instance of SdcComponentInstance.
    /// Encoded as COMPONENTINSTANCE:guid.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcComponentInstance__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcComponentInstance__Ref : ISdc__Ref
    {
        /// <summary>
        /// Knuckle prefix for this reference type.
        /// </summary>
        public const string Knuckle = "COMPONENTINSTANCE";

        /// <summary>
        /// The one-and-only (empty) instance of the reference
        /// </summary>
        public static SdcComponentInstance__Ref Empty = new SdcComponentInstance__Ref(Guid.Empty);

        /// <summary>
        /// Downcast from base property type.
        /// </summary>
        public static explicit operator SdcComponentInstance__Ref(SdcHasPorts__Ref source) => new SdcComponentInstance__Ref(source.AsString);

        /// <summary>
        /// Upcast to base property type.
        /// </summary>
        public static implicit operator SdcHasPorts__Ref(SdcComponentInstance__Ref source) => new SdcHasPorts__Ref(source.AsString);

        /// <summary>
        /// Converts from a base reference to this subclass reference.
        /// </summary>
        /// <param name="source">Source base reference</param>
        public static explicit operator SdcComponentInstance__Ref(Sdc__Ref source) => new SdcComponentInstance__Ref(source.AsString);

        /// <summary>
        /// Converts from this subclass reference to a base reference.
        /// </summary>
        /// <param name="source">Source subclass reference</param>
        public static implicit operator Sdc__Ref(SdcComponentInstance__Ref source) => new Sdc__Ref(source.AsString);

        /// <summary>
        /// Constructor - accepts an encoded KNUCKLE:GUID string, or a bare GUID string
        /// to which the knuckle prefix of this reference type is added.
        /// </summary>
        public SdcComponentInstance__Ref(string value)
        {
            // A value with a colon is stored unchanged, so a HASPORTS-style or other prefix
            // arriving through the explicit casts is kept rather than replaced with
            // COMPONENTINSTANCE. Bare text gets the prefix added. A null value throws
            // NullReferenceException.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = SdcComponentInstance__Ref.Knuckle + ":" + value;
        }

        /// <summary>
        /// Constructs a reference to the given Guid.
        /// </summary>
        /// <param name="source">Source Guid</param>
        public SdcComponentInstance__Ref(Guid source)
        {
            // Produces "COMPONENTINSTANCE:" plus the lowercase "D" form of the GUID. Guid.Empty
            // gives the Empty value used as the default ComponentInstanceRef.
            AsString = SdcComponentInstance__Ref.Knuckle + ":" + source.ToString();
        }

        /// <summary>
        /// Constructor for a newly generated Guid.
        /// </summary>
        public SdcComponentInstance__Ref() : this(Guid.NewGuid())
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
            // Returns the text after the last colon. An instance made by default(...) skips the
            // constructors, leaves AsString null and throws here.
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
        public static bool operator ==(SdcComponentInstance__Ref lhs, SdcComponentInstance__Ref rhs)
        {
            // Compares only the GUID text, ordinally. References with different prefixes and the
            // same GUID are equal; the same GUID in different letter case is not.
            return lhs.GuidString == rhs.GuidString;
        }

        /// <summary>
        /// Operator overload to compare two reference instances for inequality.
        /// </summary>
        /// <param name="lhs">Left instance to operator !=</param>
        /// <param name="rhs">Right instance to operator !=</param>
        /// <returns><c>true</c> if the two reference instances, and not equal.</returns>
        public static bool operator !=(SdcComponentInstance__Ref lhs, SdcComponentInstance__Ref rhs)
        {
            // Must stay the negation of operator ==.
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Compares two instances for equality
        /// </summary>
        /// <param name="other">Instance being compared against</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public bool Equals(SdcComponentInstance__Ref other)
        {
            // Matches GetHashCode, which uses the same GuidString.
            return this.GuidString == other.GuidString;
        }

        /// <summary>
        /// Compares two instances for equality
        /// </summary>
        /// <param name="obj">Object being compared against assumed to be an instance of SdcComponentInstance__Ref</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public override bool Equals(object obj)
        {
            // A boxed value of any other type returns false even with a matching GUID, including
            // the SdcHasPorts__Ref and Sdc__Ref this type converts to and from.
            if (obj is SdcComponentInstance__Ref)
            {
                var other = (SdcComponentInstance__Ref)obj;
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
            // Uses only the GUID text, in line with equality. The string hash is randomized per
            // process, so it must not be saved.
            return this.GuidString.GetHashCode();
        }

        /// <summary>
        /// The reference class.
        /// This is used by the SDC Runtime Model to create the right class type.
        /// </summary>
        public readonly static Type TypeReferredTo = typeof(SdcComponentInstance);
    }
}
