/*
 * Holds the identity of an ISO request error as "ISOREQUESTERROR:<guid>" in a read-only struct.
 * Construction adds the prefix only to colon-free text, and the accessors strip everything up to
 * the last colon. Equality and hashing use that stripped text alone.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcISORequestError__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcISORequestError__Ref : ISdc__Ref
    {
        public const string Knuckle = "ISOREQUESTERROR";

        public static SdcISORequestError__Ref Empty = new SdcISORequestError__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcISORequestError);

        /// <summary>
        /// A value like "ISOFEATURERESULT:x" is kept unchanged, so this type can end up holding
        /// another kind's prefix. == still matches on "x" only.
        /// </summary>
        public SdcISORequestError__Ref(string value)
        {
            if (value.Contains(':'))
            {
                AsString = value;
            }
            else
            {
                AsString = $"{Knuckle}:{value}";
            }
        }

        public SdcISORequestError__Ref(Guid source)
        { AsString = $"{Knuckle}:{source.ToString()}"; }

        public SdcISORequestError__Ref() : this(Guid.NewGuid()) { }

        public string AsString { get; init; }

        // Without colon
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Splits on every colon and takes the last piece, so "A:B:x" yields "x". AsGuid parses
        /// this piece and throws FormatException when it is not a GUID.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        public static bool operator ==(SdcISORequestError__Ref lhs, SdcISORequestError__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcISORequestError__Ref lhs, SdcISORequestError__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcISORequestError__Ref other) => this.GuidString == other.GuidString;
        public override bool Equals(object? obj)
        {
            if (obj is SdcISORequestError__Ref SdcISORequestError__Ref)
            {
                return Equals(SdcISORequestError__Ref);
            }

            return false;
        }
        public override int GetHashCode() => this.GuidString.GetHashCode();

        /// <summary>
        /// The implicit conversion to Sdc__Ref copies AsString unchanged, so converting there and
        /// back keeps the same string.
        /// </summary>
        public static explicit operator SdcISORequestError__Ref(Sdc__Ref source) => new SdcISORequestError__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcISORequestError__Ref source) => new Sdc__Ref(source.AsString);
    }
}
