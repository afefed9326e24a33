/*
 * Wraps a reference to an ISO feature result as one string of the form "ISOFEATURERESULT:<guid>".
 * The constructors add that prefix when it is missing, and GuidString and AsGuid read back the
 * part after the last colon. Equality, hashing and the conversions to and from Sdc__Ref all work
 * on that same string. The two attributes hand type conversion and JSON handling to the named
 * converters.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcISOFeatureResult__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcISOFeatureResult__Ref : ISdc__Ref
    {
        public const string Knuckle = "ISOFEATURERESULT";

        public static SdcISOFeatureResult__Ref Empty = new SdcISOFeatureResult__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcISOFeatureResult);

        /// <summary>
        /// Text that holds any colon is kept whole, with whatever prefix it has. Nothing checks for
        /// a GUID, so "abc" becomes "ISOFEATURERESULT:abc", and its AsGuid later throws
        /// FormatException.
        /// </summary>
        public SdcISOFeatureResult__Ref(string value)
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

        public SdcISOFeatureResult__Ref(Guid source)
        { AsString = $"{Knuckle}:{source.ToString()}"; }

        /// <summary>
        /// Each call draws a fresh random GUID; Empty is the one instance built from Guid.Empty
        /// instead.
        /// </summary>
        public SdcISOFeatureResult__Ref() : this(Guid.NewGuid()) { }

        public string AsString { get; init; }

        // Without colon
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        public static bool operator ==(SdcISOFeatureResult__Ref lhs, SdcISOFeatureResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcISOFeatureResult__Ref lhs, SdcISOFeatureResult__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcISOFeatureResult__Ref other) => this.GuidString == other.GuidString;
        public override bool Equals(object? obj)
        {
            if (obj is SdcISOFeatureResult__Ref SdcISOFeatureResult__Ref)
            {
                return Equals(SdcISOFeatureResult__Ref);
            }

            return false;
        }
        public override int GetHashCode() => this.GuidString.GetHashCode();

        public static explicit operator SdcISOFeatureResult__Ref(Sdc__Ref source) => new SdcISOFeatureResult__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcISOFeatureResult__Ref source) => new Sdc__Ref(source.AsString);
    }
}
