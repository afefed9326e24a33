/*
 * Wraps a UNITSANDQUANTITIES-prefixed reference string made from a GUID or a string, and converts
 * to and from the general Sdc__Ref by passing AsString through. GuidString takes the segment after
 * the last colon, and equality, inequality and hashing rest on it alone, so the prefix never takes
 * part in a comparison.
 */
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    /// <summary>
    /// Reference to <see cref="SdcUnitsAndQuantities"/>.
    /// UNITSANDQUANTITIES:0f09965a-efb3-4b34-9236-eac57e415440
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcUnitsAndQuantities__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcUnitsAndQuantities__Ref : generated.ISdc__Ref
    {
        public const string Knuckle = "UNITSANDQUANTITIES";
        public static explicit operator SdcUnitsAndQuantities__Ref(generated.Sdc__Ref source)
        {
            return new SdcUnitsAndQuantities__Ref(source.AsString);
        }

        public static implicit operator generated.Sdc__Ref(SdcUnitsAndQuantities__Ref source)
        {
            return new generated.Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// A string holding a colon is kept whole, even with a foreign prefix; "abc" becomes
        /// "UNITSANDQUANTITIES:abc".
        /// </summary>
        public SdcUnitsAndQuantities__Ref(string value)
        {
            if (value.Contains(':')) AsString = value;
            else AsString = Knuckle + ":" + value;
        }

        /// <summary>
        /// Appends the GUID in its default hyphenated 36-character form after the prefix and a
        /// colon.
        /// </summary>
        public SdcUnitsAndQuantities__Ref(System.Guid source)
        {
            AsString = Knuckle + ":" + source;
        }

        /// <summary>
        /// Draws a new GUID for each call; default(SdcUnitsAndQuantities__Ref) bypasses it and
        /// leaves AsString null.
        /// </summary>
        public SdcUnitsAndQuantities__Ref() : this(System.Guid.NewGuid()) { }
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
                // Splits on every colon and keeps the last piece, so "UNITSANDQUANTITIES:a:b"
                // yields "b", and AsGuid then throws FormatException on "b".
                return AsString.Split(':').Last();
            }
        }


        public override string ToString() => AsString;
        /// <summary>
        /// Both operators compare GuidString only, so "UNIT:g" and "UNITSANDQUANTITIES:g" count as
        /// equal.
        /// </summary>
        public static bool operator ==(SdcUnitsAndQuantities__Ref lhs, SdcUnitsAndQuantities__Ref rhs)
            => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcUnitsAndQuantities__Ref lhs, SdcUnitsAndQuantities__Ref rhs)
            => lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcUnitsAndQuantities__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj)
        {
            if (obj is SdcUnitsAndQuantities__Ref t) return Equals(t);
            else return false;
        }
        /// <summary>
        /// Hashes the same segment that Equals compares, so equal references land in the same hash
        /// bucket.
        /// </summary>
        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }

        public static readonly System.Type TypeReferredTo = typeof(SdcUnitsAndQuantities);
        /// <summary>
        /// Built from Guid.Empty; any reference built from Guid.Empty equals it whatever its
        /// prefix.
        /// </summary>
        public static SdcUnitsAndQuantities__Ref Empty = new SdcUnitsAndQuantities__Ref(System.Guid.Empty);

    }
}
