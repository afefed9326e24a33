/*
 * A readonly struct that wraps a colon-joined reference string whose TypeReferredTo is the
 * ISdcHasDefaultMinMax interface rather than a class. Its only conversions are to and from
 * Sdc__Ref: implicit outward, explicit inward, and both copy AsString as is. Construction prefixes
 * text that lacks a colon, and equality and hashing depend only on the part after the last colon.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcHasDefaultMinMax__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcHasDefaultMinMax__Ref : ISdc__Ref
    {
        public const string Knuckle = "HASDEFAULTMINMAX";
        public static readonly Type TypeReferredTo = typeof(ISdcHasDefaultMinMax);
        /// <summary>
        /// Must be written as a cast, and the base text is copied without checking its prefix.
        /// </summary>
        public static explicit operator SdcHasDefaultMinMax__Ref(Sdc__Ref source) => new SdcHasDefaultMinMax__Ref(source.AsString);

        public static implicit operator Sdc__Ref(SdcHasDefaultMinMax__Ref source) => new Sdc__Ref(source.AsString);

        public SdcHasDefaultMinMax__Ref(string value)
        {
            // Text without a colon gains the HASDEFAULTMINMAX prefix; text with one is kept whole.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        public SdcHasDefaultMinMax__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source}";
        }

        /// <summary>
        /// default(SdcHasDefaultMinMax__Ref) does not run this and leaves AsString null.
        /// </summary>
        public SdcHasDefaultMinMax__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }
        /// <summary>
        /// Throws when the suffix is not Guid text.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        /// <summary>
        /// The prefix is ignored, so "A:x" and "B:x" compare equal.
        /// </summary>
        public static Boolean operator ==(SdcHasDefaultMinMax__Ref lhs, SdcHasDefaultMinMax__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;
        public static Boolean operator !=(SdcHasDefaultMinMax__Ref lhs, SdcHasDefaultMinMax__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;
        public Boolean Equals(SdcHasDefaultMinMax__Ref other) =>
            GuidString == other.GuidString;
        public override Boolean Equals(object? obj) =>
            obj is SdcHasDefaultMinMax__Ref t
                ? Equals(t)
                : false;
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override Int32 GetHashCode() => GuidString.GetHashCode();
        public static SdcHasDefaultMinMax__Ref Empty = new SdcHasDefaultMinMax__Ref(Guid.Empty);
    }
}
