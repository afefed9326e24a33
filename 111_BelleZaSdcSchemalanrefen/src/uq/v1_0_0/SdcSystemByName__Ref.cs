/*
 * Wraps a SYSTEMBYNAME-prefixed reference string built from a GUID or a string, with conversions
 * to and from both SdcReference__Ref and the general Sdc__Ref. Each conversion hands AsString to
 * the target constructor unchanged. Equality, inequality and hashing all use only the segment
 * after the last colon, so references of different kinds that carry the same GUID compare equal.
 */
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    /// <summary>
    /// Reference to <see cref="SdcSystemByName"/>.
    /// SYSTEMBYNAME:0f09965a-efb3-4b34-9236-eac57e415440
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSystemByName__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSystemByName__Ref : generated.ISdc__Ref
    {
        public const string Knuckle = "SYSTEMBYNAME";
        /// <summary>
        /// Both directions pass AsString through unchanged. A REFERENCE:g value converted here
        /// therefore keeps its REFERENCE prefix, and it still equals any reference whose last
        /// segment is g.
        /// </summary>
        public static explicit operator SdcSystemByName__Ref(SdcReference__Ref source)
        {
            return new SdcSystemByName__Ref(source.AsString);
        }

        public static implicit operator SdcReference__Ref(SdcSystemByName__Ref source)
        {
            return new SdcReference__Ref(source.AsString);
        }
        public static explicit operator SdcSystemByName__Ref(generated.Sdc__Ref source)
        {
            return new SdcSystemByName__Ref(source.AsString);
        }

        public static implicit operator generated.Sdc__Ref(SdcSystemByName__Ref source)
        {
            return new generated.Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// A string with a colon is kept whole; one without gains this type's prefix, so "abc"
        /// becomes "SYSTEMBYNAME:abc".
        /// </summary>
        public SdcSystemByName__Ref(string value)
        {
            if (value.Contains(':')) AsString = value;
            else AsString = Knuckle + ":" + value;
        }

        public SdcSystemByName__Ref(System.Guid source)
        {
            AsString = Knuckle + ":" + source;
        }

        /// <summary>
        /// A new GUID on each call; default(SdcSystemByName__Ref) does not run this constructor and
        /// leaves AsString null.
        /// </summary>
        public SdcSystemByName__Ref() : this(System.Guid.NewGuid()) { }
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
                // Splits on every colon and keeps the last piece, so "SYSTEMBYNAME:a:b" yields
                // "b".
                return AsString.Split(':').Last();
            }
        }


        public override string ToString() => AsString;
        public static bool operator ==(SdcSystemByName__Ref lhs, SdcSystemByName__Ref rhs)
            => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcSystemByName__Ref lhs, SdcSystemByName__Ref rhs)
            => lhs.GuidString != rhs.GuidString;

        /// <summary>
        /// Compares only GuidString, matching the == and != operators and GetHashCode.
        /// </summary>
        public bool Equals(SdcSystemByName__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj)
        {
            if (obj is SdcSystemByName__Ref t) return Equals(t);
            else return false;
        }
        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }

        /// <summary>
        /// Names the concrete class, whereas SdcReference__Ref points at an interface.
        /// </summary>
        public static readonly System.Type TypeReferredTo = typeof(SdcSystemByName);
        public static SdcSystemByName__Ref Empty = new SdcSystemByName__Ref(System.Guid.Empty);

    }
}
