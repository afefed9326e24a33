/*
 * A readonly struct that refers to a grid-search sample spec through one string, normally a prefix
 * and an identifier joined by a colon. The constructors build that string from raw text or a Guid.
 * The conversion operators carry it unchanged to and from the broader reference structs:
 * implicitly toward them, and only through an explicit cast back. Equality reads only the part
 * after the last colon.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcGridSearchSampleSpec__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcGridSearchSampleSpec__Ref : ISdc__Ref
    {
        public const string Knuckle = "GRIDSEARCHSAMPLESPEC";
        public static readonly Type TypeReferredTo = typeof(SdcGridSearchSampleSpec);
        /// <summary>
        /// The source text goes through the string constructor. If it already holds a colon, the
        /// source's own prefix is kept rather than replaced with Knuckle, and no check is made that
        /// it names a grid-search spec.
        /// </summary>
        public static explicit operator SdcGridSearchSampleSpec__Ref(SdcSampleSpec__Ref source) => new SdcGridSearchSampleSpec__Ref(source.AsString);

        public static implicit operator SdcSampleSpec__Ref(SdcGridSearchSampleSpec__Ref source) => new SdcSampleSpec__Ref(source.AsString);


        public static explicit operator SdcGridSearchSampleSpec__Ref(SdcHasParameterSelector__Ref source) => new SdcGridSearchSampleSpec__Ref(source.AsString);

        public static implicit operator SdcHasParameterSelector__Ref(SdcGridSearchSampleSpec__Ref source) => new SdcHasParameterSelector__Ref(source.AsString);


        public static explicit operator SdcGridSearchSampleSpec__Ref(SdcHasExtraParameters__Ref source) => new SdcGridSearchSampleSpec__Ref(source.AsString);

        public static implicit operator SdcHasExtraParameters__Ref(SdcGridSearchSampleSpec__Ref source) => new SdcHasExtraParameters__Ref(source.AsString);


        public static explicit operator SdcGridSearchSampleSpec__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcGridSearchSampleSpec__Ref(source.AsString);

        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcGridSearchSampleSpec__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);


        public static explicit operator SdcGridSearchSampleSpec__Ref(Sdc__Ref source) => new SdcGridSearchSampleSpec__Ref(source.AsString);

        public static implicit operator Sdc__Ref(SdcGridSearchSampleSpec__Ref source) => new Sdc__Ref(source.AsString);

        public SdcGridSearchSampleSpec__Ref(string value)
        {
            // Any colon anywhere keeps the text as given. Otherwise the prefix is added, so "abc"
            // becomes "GRIDSEARCHSAMPLESPEC:abc".
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        public SdcGridSearchSampleSpec__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source}";
        }

        /// <summary>
        /// Each call draws a new random Guid. default(SdcGridSearchSampleSpec__Ref) and zeroed
        /// array slots skip this constructor and leave AsString null.
        /// </summary>
        public SdcGridSearchSampleSpec__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }
        /// <summary>
        /// Parses the text after the last colon, so a value such as "GRIDSEARCHSAMPLESPEC:abc"
        /// makes Guid.Parse throw a FormatException.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// With no colon, the whole string is returned. "A:B:C" gives "C".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        /// <summary>
        /// Uses ordinal, case-sensitive string comparison of the suffixes. "X:1" equals "Y:1", but
        /// an upper-case Guid does not equal its lower-case form.
        /// </summary>
        public static Boolean operator ==(SdcGridSearchSampleSpec__Ref lhs, SdcGridSearchSampleSpec__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;
        public static Boolean operator !=(SdcGridSearchSampleSpec__Ref lhs, SdcGridSearchSampleSpec__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;
        public Boolean Equals(SdcGridSearchSampleSpec__Ref other) =>
            GuidString == other.GuidString;
        public override Boolean Equals(object? obj) =>
            obj is SdcGridSearchSampleSpec__Ref t
                ? Equals(t)
                : false;
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override Int32 GetHashCode() => GuidString.GetHashCode();
        /// <summary>
        /// Built from Guid.Empty, and as a static field it is the one instance every caller reads.
        /// </summary>
        public static SdcGridSearchSampleSpec__Ref Empty = new SdcGridSearchSampleSpec__Ref(Guid.Empty);
    }
}
