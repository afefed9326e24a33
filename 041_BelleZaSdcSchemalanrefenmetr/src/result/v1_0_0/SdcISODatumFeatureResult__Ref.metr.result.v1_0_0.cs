/*
 * Typed reference to an ISO datum feature result, held as the string "ISODATUMFEATURERESULT:" plus
 * an id unless the given text already has a colon. Conversions with Sdc__Ref keep the string
 * unchanged, and equality and hashing use only the text after the last colon.
 */
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

#pragma warning disable // Disable all warnings

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    /// <summary>
    /// Text and JSON forms are handled by the shared reference converters for this struct type.
    /// </summary>
    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcISODatumFeatureResult__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcISODatumFeatureResult__Ref : ISdc__Ref
    {
        /// <summary>
        /// Matches the prefix written by the constructors.
        /// </summary>
        public const string Knuckle = "ISODATUMFEATURERESULT";
        /// <summary>
        /// A colon in the source string stops the prefix from being added, so an id carrying
        /// another type's prefix keeps it here.
        /// </summary>
        public static explicit operator SdcISODatumFeatureResult__Ref(Sdc__Ref source) => new SdcISODatumFeatureResult__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcISODatumFeatureResult__Ref source) => new Sdc__Ref(source.AsString);
        /// <summary>
        /// Example: "42" gives "ISODATUMFEATURERESULT:42"; GuidString is then "42", and AsGuid
        /// would throw on it.
        /// </summary>
        public SdcISODatumFeatureResult__Ref(string value) { if (value.Contains(":")) AsString = value; else AsString = "ISODATUMFEATURERESULT:" + value; }
        public SdcISODatumFeatureResult__Ref(System.Guid source) { AsString = "ISODATUMFEATURERESULT:" + source.ToString(); }
        /// <summary>
        /// Only an explicit new() runs this; a default value has a null AsString and its GuidString
        /// throws.
        /// </summary>
        public SdcISODatumFeatureResult__Ref() : this(System.Guid.NewGuid()) { }
        public string AsString { get; init; }
        /// <summary>
        /// AsGuid parses GuidString, so non-GUID text raises FormatException.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore()]
        public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
        /// <summary>
        /// Takes the piece after the last colon, so "P:Q:r" gives "r".
        /// </summary>
        public string GuidString { get { return this.AsString.Split(':').Last(); } }
        public override string ToString() { return this.AsString; }
        public static SdcISODatumFeatureResult__Ref Empty = new SdcISODatumFeatureResult__Ref(System.Guid.Empty);
        /// <summary>
        /// Prefixes are ignored: "ISODATUMFEATURERESULT:g" and "OTHER:g" compare equal.
        /// </summary>
        public static bool operator== (SdcISODatumFeatureResult__Ref lhs, SdcISODatumFeatureResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator!= (SdcISODatumFeatureResult__Ref lhs, SdcISODatumFeatureResult__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcISODatumFeatureResult__Ref other) { return this.GuidString == other.GuidString; }
        /// <summary>
        /// Any object that is not this struct type, boxed Sdc__Ref included, compares unequal.
        /// </summary>
        public override bool Equals(object? obj) { if (obj is SdcISODatumFeatureResult__Ref) { var r = (SdcISODatumFeatureResult__Ref)obj; return this.Equals(r); } return false; }
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() { return this.GuidString.GetHashCode(); }
        public static readonly System.Type TypeReferredTo = typeof(SdcISODatumFeatureResult);
    }
}
