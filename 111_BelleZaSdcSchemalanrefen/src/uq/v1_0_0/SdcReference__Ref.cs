/*
 * Wraps a reference as a prefixed string such as REFERENCE:<guid>, built from a GUID, a bare
 * string or an already prefixed string. It converts to and from the general Sdc__Ref by passing
 * AsString through. Equality and hashing look only at the text after the last colon, so the prefix
 * never affects a comparison.
 */
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    /// <summary>
    /// Reference to <see cref="SdcReference"/>.
    /// REFERENCE:0f09965a-efb3-4b34-9236-eac57e415440
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcReference__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcReference__Ref : generated.ISdc__Ref
    {
        public const string Knuckle = "REFERENCE";
        public static explicit operator SdcReference__Ref(generated.Sdc__Ref source)
        {
            return new SdcReference__Ref(source.AsString);
        }

        public static implicit operator generated.Sdc__Ref(SdcReference__Ref source)
        {
            return new generated.Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// A value containing a colon is stored as is, so a prefix from another reference kind
        /// survives; "abc" becomes "REFERENCE:abc".
        /// </summary>
        public SdcReference__Ref(string value)
        {
            if (value.Contains(':')) AsString = value;
            else AsString = Knuckle + ":" + value;
        }

        public SdcReference__Ref(System.Guid source)
        {
            AsString = Knuckle + ":" + source;
        }

        /// <summary>
        /// Each call draws a fresh GUID; default(SdcReference__Ref) bypasses this constructor and
        /// leaves AsString null.
        /// </summary>
        public SdcReference__Ref() : this(System.Guid.NewGuid()) { }
        /// <summary>
        /// The value of this reference as a string.
        /// </summary>
        public string AsString { get; init; }
        /// <summary>
        /// The value of this reference as a guid.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(GuidString);

        /// <summary>
        /// (GUID as string)
        /// </summary>
        public string GuidString
        {
            get
            {
                // For "REFERENCE:abc" this yields "abc", and AsGuid then throws FormatException
                // because "abc" does not parse as a GUID.
                return AsString.Split(':').Last();
            }
        }


        public override string ToString() => AsString;
        public static bool operator ==(SdcReference__Ref lhs, SdcReference__Ref rhs)
            => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcReference__Ref lhs, SdcReference__Ref rhs)
            => lhs.GuidString != rhs.GuidString;

        /// <summary>
        /// Prefixes are ignored, so "REFERENCE:x" equals "UNIT:x"; GetHashCode hashes the same
        /// segment, which keeps equal values in the same hash bucket.
        /// </summary>
        public bool Equals(SdcReference__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj)
        {
            if (obj is SdcReference__Ref t) return Equals(t);
            else return false;
        }
        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }

        public static readonly System.Type TypeReferredTo = typeof(ISdcReference);
        /// <summary>
        /// Built from Guid.Empty, so any reference made from Guid.Empty compares equal to it
        /// whatever its prefix.
        /// </summary>
        public static SdcReference__Ref Empty = new SdcReference__Ref(System.Guid.Empty);

    }
}
