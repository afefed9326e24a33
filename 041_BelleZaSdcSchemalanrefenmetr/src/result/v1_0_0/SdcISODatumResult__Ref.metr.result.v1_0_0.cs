/*
 * Typed reference to an ISO datum result, kept as a string of a prefix, a colon and an id. Text
 * without a colon gets the ISODATUMRESULT prefix, conversions to and from Sdc__Ref pass the string
 * through, and equality and hashing look only at the part after the last colon.
 */
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

#pragma warning disable // Disable all warnings

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    /// <summary>
    /// Text and JSON conversion go through the shared reference converters for this struct.
    /// </summary>
    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcISODatumResult__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcISODatumResult__Ref : ISdc__Ref
    {
        /// <summary>
        /// The same text the constructors use as prefix.
        /// </summary>
        public const string Knuckle = "ISODATUMRESULT";
        /// <summary>
        /// Explicit since any colon-bearing string, even one with another type's prefix, is kept
        /// verbatim.
        /// </summary>
        public static explicit operator SdcISODatumResult__Ref(Sdc__Ref source) => new SdcISODatumResult__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcISODatumResult__Ref source) => new Sdc__Ref(source.AsString);
        /// <summary>
        /// Example: "id7" becomes "ISODATUMRESULT:id7"; "Z:id7" is kept as given.
        /// </summary>
        public SdcISODatumResult__Ref(string value) { if (value.Contains(":")) AsString = value; else AsString = "ISODATUMRESULT:" + value; }
        public SdcISODatumResult__Ref(System.Guid source) { AsString = "ISODATUMRESULT:" + source.ToString(); }
        /// <summary>
        /// Makes a fresh random GUID for each new(); default values bypass it and hold a null
        /// AsString.
        /// </summary>
        public SdcISODatumResult__Ref() : this(System.Guid.NewGuid()) { }
        public string AsString { get; init; }
        /// <summary>
        /// Throws FormatException when the id part is not a GUID.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore()]
        public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
        /// <summary>
        /// Example: "ISODATUMRESULT:g" gives "g".
        /// </summary>
        public string GuidString { get { return this.AsString.Split(':').Last(); } }
        public override string ToString() { return this.AsString; }
        public static SdcISODatumResult__Ref Empty = new SdcISODatumResult__Ref(System.Guid.Empty);
        /// <summary>
        /// Compares id parts only, so two references with different prefixes but the same id are
        /// equal.
        /// </summary>
        public static bool operator== (SdcISODatumResult__Ref lhs, SdcISODatumResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator!= (SdcISODatumResult__Ref lhs, SdcISODatumResult__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcISODatumResult__Ref other) { return this.GuidString == other.GuidString; }
        /// <summary>
        /// Values of other types, Sdc__Ref included, are never equal.
        /// </summary>
        public override bool Equals(object? obj) { if (obj is SdcISODatumResult__Ref) { var r = (SdcISODatumResult__Ref)obj; return this.Equals(r); } return false; }
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() { return this.GuidString.GetHashCode(); }
        public static readonly System.Type TypeReferredTo = typeof(SdcISODatumResult);
    }
}
