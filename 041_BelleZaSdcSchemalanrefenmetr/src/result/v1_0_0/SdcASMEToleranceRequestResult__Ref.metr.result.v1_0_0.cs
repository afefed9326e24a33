/*
 * Typed reference to an ASME tolerance request result, stored as one string of a prefix, a colon
 * and an id. The constructors add the ASMETOLERANCEREQUESTRESULT prefix when the input has no
 * colon, the conversions to and from Sdc__Ref pass the string through, and equality and hashing
 * compare only the text after the last colon.
 */
using System;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.generated;

#pragma warning disable // Disable all warnings

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    /// <summary>
    /// Text and JSON conversion go through shared reference converters, keyed on this struct type.
    /// </summary>
    [System.ComponentModel.TypeConverter(typeof(BelleZa.SdcSchema.lanrefen.SdcReferenceTypeConverter<SdcASMEToleranceRequestResult__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcASMEToleranceRequestResult__Ref : ISdc__Ref
    {
        /// <summary>
        /// Same text as the prefix the constructors write.
        /// </summary>
        public const string Knuckle = "ASMETOLERANCEREQUESTRESULT";
        /// <summary>
        /// Explicit because a string that already has a colon is kept as is, so a prefix of another
        /// kind survives the conversion.
        /// </summary>
        public static explicit operator SdcASMEToleranceRequestResult__Ref(Sdc__Ref source) => new SdcASMEToleranceRequestResult__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcASMEToleranceRequestResult__Ref source) => new Sdc__Ref(source.AsString);
        /// <summary>
        /// Example: "abc" becomes "ASMETOLERANCEREQUESTRESULT:abc" and "X:abc" stays "X:abc"; the
        /// id part is not checked to be a GUID.
        /// </summary>
        public SdcASMEToleranceRequestResult__Ref(string value) { if (value.Contains(":")) AsString = value; else AsString = "ASMETOLERANCEREQUESTRESULT:" + value; }
        public SdcASMEToleranceRequestResult__Ref(System.Guid source) { AsString = "ASMETOLERANCEREQUESTRESULT:" + source.ToString(); }
        /// <summary>
        /// Each new() gets a fresh random GUID; default(...) and array slots skip this and leave
        /// AsString null.
        /// </summary>
        public SdcASMEToleranceRequestResult__Ref() : this(System.Guid.NewGuid()) { }
        public string AsString { get; init; }
        /// <summary>
        /// Parses the id part, so a reference built from non-GUID text throws FormatException here.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore()]
        public System.Guid AsGuid { get { return System.Guid.Parse(GuidString); } }
        /// <summary>
        /// Example: "A:B:c" yields "c"; text with no colon yields the whole string.
        /// </summary>
        public string GuidString { get { return this.AsString.Split(':').Last(); } }
        public override string ToString() { return this.AsString; }
        public static SdcASMEToleranceRequestResult__Ref Empty = new SdcASMEToleranceRequestResult__Ref(System.Guid.Empty);
        /// <summary>
        /// Only the id part is compared, so "ASMETOLERANCEREQUESTRESULT:x" equals "OTHER:x".
        /// </summary>
        public static bool operator== (SdcASMEToleranceRequestResult__Ref lhs, SdcASMEToleranceRequestResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator!= (SdcASMEToleranceRequestResult__Ref lhs, SdcASMEToleranceRequestResult__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcASMEToleranceRequestResult__Ref other) { return this.GuidString == other.GuidString; }
        /// <summary>
        /// A boxed value of any other type, Sdc__Ref included, is never equal, even with the same
        /// id.
        /// </summary>
        public override bool Equals(object? obj) { if (obj is SdcASMEToleranceRequestResult__Ref) { var r = (SdcASMEToleranceRequestResult__Ref)obj; return this.Equals(r); } return false; }
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() { return this.GuidString.GetHashCode(); }
        public static readonly System.Type TypeReferredTo = typeof(SdcASMEToleranceRequestResult);
    }
}
