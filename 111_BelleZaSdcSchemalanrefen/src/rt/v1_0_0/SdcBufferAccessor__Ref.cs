/*
 * Wraps a string reference to a buffer accessor as prefix colon id, usable as a JSON value and
 * through a TypeConverter. It converts only to and from the general Sdc__Ref, implicitly outward
 * and explicitly back, by passing AsString through the string constructor. Equality and hashing
 * read just the id after the last colon, and AsGuid parses that same id.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0 
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcBufferAccessor__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcBufferAccessor__Ref : ISdc__Ref
    {
        public const string Knuckle = "BUFFERACCESSOR";
        public static readonly System.Type TypeReferredTo = typeof(SdcBufferAccessor);
        public static explicit operator SdcBufferAccessor__Ref (Sdc__Ref source) { return new SdcBufferAccessor__Ref (source.AsString); }
        public static implicit operator Sdc__Ref (SdcBufferAccessor__Ref source) { return new Sdc__Ref (source.AsString); }

        /// <summary>
        /// A value that already holds a colon is kept as it is, so "BUFFERACCESSOR:7" and "X:7" are
        /// stored unchanged, while "7" becomes "BUFFERACCESSOR:7".
        /// </summary>
        public SdcBufferAccessor__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"BUFFERACCESSOR:{value}";
        }

        public SdcBufferAccessor__Ref(Guid source)
        {
            AsString = $"BUFFERACCESSOR:{source.ToString()}";
        }

        public SdcBufferAccessor__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        /// <summary>
        /// Throws if the text after the last colon is not a valid GUID, as with an id built from a
        /// plain word.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Ignores the prefix, so "X:7" and "BUFFERACCESSOR:7" compare as equal.
        /// </summary>
        public static bool operator ==(SdcBufferAccessor__Ref lhs, SdcBufferAccessor__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcBufferAccessor__Ref lhs, SdcBufferAccessor__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcBufferAccessor__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object obj)
        {
            if (obj is SdcBufferAccessor__Ref)
            {
                var other = (SdcBufferAccessor__Ref)obj;
                return Equals(other);
            }
            return false;
        }

        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }

        /// <summary>
        /// Unlike default, which leaves AsString null so that GuidString and equality throw, Empty
        /// holds a full prefixed string.
        /// </summary>
        public static SdcBufferAccessor__Ref Empty = new SdcBufferAccessor__Ref(Guid.Empty);
    }
}
