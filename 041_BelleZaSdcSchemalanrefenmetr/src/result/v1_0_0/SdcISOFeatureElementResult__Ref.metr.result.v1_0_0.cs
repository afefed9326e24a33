/*
 * Typed reference to an ISO feature element result, stored as "ISOFEATUREELEMENTRESULT:" plus an
 * id unless the input already holds a colon. Conversions with Sdc__Ref pass the string through
 * unchanged, and equality and hashing consider only the text after the last colon.
 */
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

#pragma warning disable // Disable all warnings

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    /// <summary>
    /// The shared reference converters handle text and JSON for this struct type.
    /// </summary>
    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcISOFeatureElementResult__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcISOFeatureElementResult__Ref : ISdc__Ref
    {
        /// <summary>
        /// Equal to the prefix the constructors add.
        /// </summary>
        public const string Knuckle = "ISOFEATUREELEMENTRESULT";
        /// <summary>
        /// Explicit because a colon-bearing source string keeps its own prefix, even one naming
        /// another type.
        /// </summary>
        public static explicit operator SdcISOFeatureElementResult__Ref(Sdc__Ref source) => new SdcISOFeatureElementResult__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcISOFeatureElementResult__Ref source) => new Sdc__Ref(source.AsString);
        /// <summary>
        /// Example: "e1" becomes "ISOFEATUREELEMENTRESULT:e1", while "K:e1" stays as given; the id
        /// part is not validated.
        /// </summary>
        public SdcISOFeatureElementResult__Ref(string value) { if (value.Contains(":")) AsString = value; else AsString = "ISOFEATUREELEMENTRESULT:" + value; }
        public SdcISOFeatureElementResult__Ref(System.Guid source) { AsString = "ISOFEATUREELEMENTRESULT:" + source.ToString(); }
        /// <summary>
        /// Creates a new random GUID each time; default values skip it and leave AsString null.
        /// </summary>
        public SdcISOFeatureElementResult__Ref() : this(System.Guid.NewGuid()) { }
        public string AsString { get; init; }
        /// <summary>
        /// AsGuid parses the id part and throws FormatException on non-GUID text.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore()]
        public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
        /// <summary>
        /// Example: "A:B:c" splits into three pieces and yields "c".
        /// </summary>
        public string GuidString { get { return this.AsString.Split(':').Last(); } }
        public override string ToString() { return this.AsString; }
        public static SdcISOFeatureElementResult__Ref Empty = new SdcISOFeatureElementResult__Ref(System.Guid.Empty);
        /// <summary>
        /// Only the id parts take part, so references with different prefixes and the same id are
        /// equal.
        /// </summary>
        public static bool operator== (SdcISOFeatureElementResult__Ref lhs, SdcISOFeatureElementResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator!= (SdcISOFeatureElementResult__Ref lhs, SdcISOFeatureElementResult__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcISOFeatureElementResult__Ref other) { return this.GuidString == other.GuidString; }
        /// <summary>
        /// Boxed values of any other type, including Sdc__Ref, compare unequal.
        /// </summary>
        public override bool Equals(object? obj) { if (obj is SdcISOFeatureElementResult__Ref) { var r = (SdcISOFeatureElementResult__Ref)obj; return this.Equals(r); } return false; }
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() { return this.GuidString.GetHashCode(); }
        public static readonly System.Type TypeReferredTo = typeof(SdcISOFeatureElementResult);
    }
}
