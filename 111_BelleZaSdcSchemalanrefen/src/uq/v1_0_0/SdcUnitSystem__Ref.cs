/*
 * Wraps a UNITSYSTEM-prefixed reference string made from a GUID or a string, and converts to and
 * from the general Sdc__Ref by passing AsString through. Equality and hashing consider only the
 * segment after the last colon. Empty serves as the initial value of SdcUnitSystem.Inherits.
 */
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    /// <summary>
    /// Reference to <see cref="SdcUnitSystem"/>.
    /// UNITSYSTEM:0f09965a-efb3-4b34-9236-eac57e415440
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcUnitSystem__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcUnitSystem__Ref : generated.ISdc__Ref
    {
        public const string Knuckle = "UNITSYSTEM";
        public static explicit operator SdcUnitSystem__Ref(generated.Sdc__Ref source)
        {
            return new SdcUnitSystem__Ref(source.AsString);
        }

        public static implicit operator generated.Sdc__Ref(SdcUnitSystem__Ref source)
        {
            return new generated.Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// Text with a colon is stored untouched, even when it carries another kind's prefix; "abc"
        /// becomes "UNITSYSTEM:abc".
        /// </summary>
        public SdcUnitSystem__Ref(string value)
        {
            if (value.Contains(':')) AsString = value;
            else AsString = Knuckle + ":" + value;
        }

        /// <summary>
        /// Guid's default string form is the hyphenated 36-character one, giving "UNITSYSTEM:"
        /// followed by that text.
        /// </summary>
        public SdcUnitSystem__Ref(System.Guid source)
        {
            AsString = Knuckle + ":" + source;
        }

        /// <summary>
        /// Each call makes a fresh GUID; default(SdcUnitSystem__Ref) skips it and leaves AsString
        /// null.
        /// </summary>
        public SdcUnitSystem__Ref() : this(System.Guid.NewGuid()) { }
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
                // The last colon-separated piece, which AsGuid parses and which can throw
                // FormatException when it is not GUID text.
                return AsString.Split(':').Last();
            }
        }


        public override string ToString() => AsString;
        public static bool operator ==(SdcUnitSystem__Ref lhs, SdcUnitSystem__Ref rhs)
            => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcUnitSystem__Ref lhs, SdcUnitSystem__Ref rhs)
            => lhs.GuidString != rhs.GuidString;

        /// <summary>
        /// Two references with the same last segment are equal even if their prefixes differ.
        /// </summary>
        public bool Equals(SdcUnitSystem__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj)
        {
            if (obj is SdcUnitSystem__Ref t) return Equals(t);
            else return false;
        }
        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }

        public static readonly System.Type TypeReferredTo = typeof(SdcUnitSystem);
        /// <summary>
        /// Initial value of SdcUnitSystem.Inherits, so a system that names no parent holds this
        /// reference.
        /// </summary>
        public static SdcUnitSystem__Ref Empty = new SdcUnitSystem__Ref(System.Guid.Empty);

    }
}
