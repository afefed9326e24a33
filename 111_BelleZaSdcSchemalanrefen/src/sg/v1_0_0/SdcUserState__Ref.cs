/*
 * Wraps a string reference to a user state as prefix colon id, for JSON values and TypeConverter
 * use. Bare ids get the USERSTATE prefix, and the only conversions go to and from Sdc__Ref,
 * carrying AsString unchanged. Equality, hashing and AsGuid all work on the text after the last
 * colon, so two references with different prefixes but the same id are treated as one.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0 
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcUserState__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcUserState__Ref : ISdc__Ref
    {
        public const string Knuckle = "USERSTATE";
        public static readonly System.Type TypeReferredTo = typeof(SdcUserState);
        public static explicit operator SdcUserState__Ref (Sdc__Ref source) { return new SdcUserState__Ref (source.AsString); }
        public static implicit operator Sdc__Ref (SdcUserState__Ref source) { return new Sdc__Ref (source.AsString); }

        /// <summary>
        /// A value with a colon is stored as given, and a bare value is prefixed, so "abc" becomes
        /// "USERSTATE:abc". The value must not be null, because Contains is called on it.
        /// </summary>
        public SdcUserState__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"USERSTATE:{value}";
        }

        public SdcUserState__Ref(Guid source)
        {
            AsString = $"USERSTATE:{source.ToString()}";
        }

        /// <summary>
        /// Generates a new random id on each call. A default instance bypasses this and has a null
        /// AsString.
        /// </summary>
        public SdcUserState__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [Newtonsoft.Json.JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Splits on every colon and keeps the last piece, so "P:Q:r" yields "r".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        /// <summary>
        /// Matches on id alone, so "USERSTATE:r" equals "OTHER:r".
        /// </summary>
        public static bool operator ==(SdcUserState__Ref lhs, SdcUserState__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcUserState__Ref lhs, SdcUserState__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcUserState__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object obj)
        {
            if (obj is SdcUserState__Ref)
            {
                var other = (SdcUserState__Ref)obj;
                return Equals(other);
            }
            return false;
        }

        public override int GetHashCode()
        {
            // Hashes the text after the last colon only, like equality.
            return GuidString.GetHashCode();
        }

        public static SdcUserState__Ref Empty = new SdcUserState__Ref(Guid.Empty);
    }
}
