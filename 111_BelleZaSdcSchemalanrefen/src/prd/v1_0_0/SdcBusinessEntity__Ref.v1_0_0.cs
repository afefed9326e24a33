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
    /// SDC Reference to an instance of SdcBusinessEntity.
    /// Encoded as BUSINESSENTITY:guid.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcBusinessEntity__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcBusinessEntity__Ref : ISdc__Ref
    {
        /// <summary>
        /// Knuckle prefix for this reference type.
        /// </summary>
        public const string Knuckle = "BUSINESSENTITY";

        /// <summary>
        /// The one-and-only (empty) instance of the reference
        /// </summary>
        public static SdcBusinessEntity__Ref Empty = new SdcBusinessEntity__Ref(Guid.Empty);

        /// <summary>
        /// Downcast from base property type.
        /// </summary>
        public static explicit operator SdcBusinessEntity__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcBusinessEntity__Ref(source.AsString);

        /// <summary>
        /// Upcast to base property type.
        /// </summary>
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcBusinessEntity__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);

        /// <summary>
        /// Converts from a base reference to this subclass reference.
        /// </summary>
        /// <param name="source">Source base reference</param>
        public static explicit operator SdcBusinessEntity__Ref(Sdc__Ref source) => new SdcBusinessEntity__Ref(source.AsString);

        /// <summary>
        /// Converts from this subclass reference to a base reference.
        /// </summary>
        /// <param name="source">Source subclass reference</param>
        public static implicit operator Sdc__Ref(SdcBusinessEntity__Ref source) => new Sdc__Ref(source.AsString);

        /// <summary>
        /// Constructor - accepts an encoded KNUCKLE:GUID string, or a bare GUID string
        /// to which the knuckle prefix of this reference type is added.
        /// </summary>
        public SdcBusinessEntity__Ref(string value)
        {
            // An input containing a colon is stored verbatim with its existing prefix. A value
            // cast from a subtype reference or from Sdc__Ref keeps the subtype's prefix rather
            // than BUSINESSENTITY. A null value throws NullReferenceException.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = SdcBusinessEntity__Ref.Knuckle + ":" + value;
        }

        /// <summary>
        /// Constructs a reference to the given Guid.
        /// </summary>
        /// <param name="source">Source Guid</param>
        public SdcBusinessEntity__Ref(Guid source)
        {
            // The GUID is written in the default "D" form, lowercase and hyphenated. The Empty
            // field is this constructor applied to Guid.Empty.
            AsString = SdcBusinessEntity__Ref.Knuckle + ":" + source.ToString();
        }

        /// <summary>
        /// Constructor for a newly generated Guid.
        /// </summary>
        public SdcBusinessEntity__Ref() : this(Guid.NewGuid())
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
            // The segment after the last colon is returned, or the whole string if there is no
            // colon. AsGuid parses this and throws FormatException when it is not a valid GUID. A
            // default(...) instance throws because AsString is null.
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
        public static bool operator ==(SdcBusinessEntity__Ref lhs, SdcBusinessEntity__Ref rhs)
        {
            // Only the GUID text takes part, so BUSINESSENTITY and COMMENT prefixes with the same
            // GUID compare equal. Case differences in the GUID text make values unequal.
            return lhs.GuidString == rhs.GuidString;
        }

        /// <summary>
        /// Operator overload to compare two reference instances for inequality.
        /// </summary>
        /// <param name="lhs">Left instance to operator !=</param>
        /// <param name="rhs">Right instance to operator !=</param>
        /// <returns><c>true</c> if the two reference instances, and not equal.</returns>
        public static bool operator !=(SdcBusinessEntity__Ref lhs, SdcBusinessEntity__Ref rhs)
        {
            // Negation of operator ==; keep both in step.
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Compares two instances for equality
        /// </summary>
        /// <param name="other">Instance being compared against</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public bool Equals(SdcBusinessEntity__Ref other)
        {
            // Must match GetHashCode, which hashes the same string.
            return this.GuidString == other.GuidString;
        }

        /// <summary>
        /// Compares two instances for equality
        /// </summary>
        /// <param name="obj">Object being compared against assumed to be an instance of SdcBusinessEntity__Ref</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public override bool Equals(object obj)
        {
            // Any other type, including a related reference struct carrying the same GUID, yields
            // false. Convert explicitly before comparing.
            if (obj is SdcBusinessEntity__Ref)
            {
                var other = (SdcBusinessEntity__Ref)obj;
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
            // Consistent with equality because it hashes only GuidString. The hash changes between
            // process runs.
            return this.GuidString.GetHashCode();
        }
        /// <summary>
        /// The type being referenced here.  Reflection trick to determine at runtime in SdcRuntimeModel.
        /// </summary>
        public readonly static Type TypeReferredTo = typeof(ISdcBusinessEntity);

    }
}
