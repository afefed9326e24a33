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
    /// SDC Reference to an instance of SdcComment.
    /// Encoded as COMMENT:guid.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcComment__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcComment__Ref : ISdc__Ref
    {
        /// <summary>
        /// Knuckle prefix for this reference type.
        /// </summary>
        public const string Knuckle = "COMMENT";

        /// <summary>
        /// The one-and-only (empty) instance of the reference
        /// </summary>
        public static SdcComment__Ref Empty = new SdcComment__Ref(Guid.Empty);

        /// <summary>
        /// Downcast from base property type.
        /// </summary>
        public static explicit operator SdcComment__Ref(SdcBusinessEntity__Ref source) => new SdcComment__Ref(source.AsString);

        /// <summary>
        /// Upcast to base property type.
        /// </summary>
        public static implicit operator SdcBusinessEntity__Ref(SdcComment__Ref source) => new SdcBusinessEntity__Ref(source.AsString);

        /// <summary>
        /// Downcast from base property type.
        /// </summary>
        public static explicit operator SdcComment__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcComment__Ref(source.AsString);

        /// <summary>
        /// Upcast to base property type.
        /// </summary>
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcComment__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);

        /// <summary>
        /// Converts from a base reference to this subclass reference.
        /// </summary>
        /// <param name="source">Source base reference</param>
        public static explicit operator SdcComment__Ref(Sdc__Ref source) => new SdcComment__Ref(source.AsString);

        /// <summary>
        /// Converts from this subclass reference to a base reference.
        /// </summary>
        /// <param name="source">Source subclass reference</param>
        public static implicit operator Sdc__Ref(SdcComment__Ref source) => new Sdc__Ref(source.AsString);

        /// <summary>
        /// Constructor - accepts an encoded KNUCKLE:GUID string, or a bare GUID string
        /// to which the knuckle prefix of this reference type is added.
        /// </summary>
        public SdcComment__Ref(string value)
        {
            // A colon-bearing value is kept as given. A value cast from SdcBusinessEntity__Ref,
            // SdcBusinessEntityAbstract__Ref or Sdc__Ref therefore retains its source prefix
            // instead of COMMENT. Only bare text gets "COMMENT:" added. A null value throws
            // NullReferenceException.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = SdcComment__Ref.Knuckle + ":" + value;
        }

        /// <summary>
        /// Constructs a reference to the given Guid.
        /// </summary>
        /// <param name="source">Source Guid</param>
        public SdcComment__Ref(Guid source)
        {
            // The default Guid format gives "COMMENT:" followed by 36 lowercase characters. The
            // Empty field uses this constructor with Guid.Empty.
            AsString = SdcComment__Ref.Knuckle + ":" + source.ToString();
        }

        /// <summary>
        /// Constructor for a newly generated Guid.
        /// </summary>
        public SdcComment__Ref() : this(Guid.NewGuid())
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
            // The last colon-separated segment is returned, so the prefix never affects GuidString
            // or AsGuid. A default(...) value has a null AsString and throws here.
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
        public static bool operator ==(SdcComment__Ref lhs, SdcComment__Ref rhs)
        {
            // Only the GUID part is compared, ordinally. A COMMENT-prefixed value equals an
            // otherwise identical value carrying another prefix, while a change in letter case
            // alone breaks equality.
            return lhs.GuidString == rhs.GuidString;
        }

        /// <summary>
        /// Operator overload to compare two reference instances for inequality.
        /// </summary>
        /// <param name="lhs">Left instance to operator !=</param>
        /// <param name="rhs">Right instance to operator !=</param>
        /// <returns><c>true</c> if the two reference instances, and not equal.</returns>
        public static bool operator !=(SdcComment__Ref lhs, SdcComment__Ref rhs)
        {
            // Exact inverse of operator ==.
            return lhs.GuidString != rhs.GuidString;
        }

        /// <summary>
        /// Compares two instances for equality
        /// </summary>
        /// <param name="other">Instance being compared against</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public bool Equals(SdcComment__Ref other)
        {
            // Shares its comparison key with GetHashCode so hashed collections stay consistent.
            return this.GuidString == other.GuidString;
        }

        /// <summary>
        /// Compares two instances for equality
        /// </summary>
        /// <param name="obj">Object being compared against assumed to be an instance of SdcComment__Ref</param>
        /// <returns><c>true</c> if the two reference instances are equal.</returns>
        public override bool Equals(object obj)
        {
            // Anything that is not a boxed SdcComment__Ref returns false, even a base reference
            // with the same GUID. The typed operators must be used to convert first.
            if (obj is SdcComment__Ref)
            {
                var other = (SdcComment__Ref)obj;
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
            // Hashes the GUID text only, consistent with equality. The result varies per process
            // and must not be persisted.
            return this.GuidString.GetHashCode();
        }
        /// <summary>
        /// The type being referenced here.  Reflection trick to determine at runtime in SdcRuntimeModel.
        /// </summary>
        public readonly static Type TypeReferredTo = typeof(ISdcComment);

    }
}
