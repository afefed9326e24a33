/*
 * A readonly struct holding a colon-joined reference string for a grid-search tolerance sample
 * spec. Text without a colon, or a Guid, gets the GRIDSEARCHTOLERANCESAMPLESPEC prefix, and the
 * parameterless constructor uses a new random Guid. Conversion operators move the same string to
 * and from the Monte Carlo, sample spec, selector, extra-parameter, business-entity and base
 * reference structs. They are implicit toward those structs and explicit back. Equality,
 * inequality and hashing all use the text after the last colon, so references that differ only in
 * prefix count as the same.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcGridSearchToleranceSampleSpec__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcGridSearchToleranceSampleSpec__Ref : ISdc__Ref
    {
        public const string Knuckle = "GRIDSEARCHTOLERANCESAMPLESPEC";
        public static readonly Type TypeReferredTo = typeof(SdcGridSearchToleranceSampleSpec);

        /// <summary>
        /// This narrowing cast performs no check. A Monte Carlo reference whose text has a colon
        /// keeps its own prefix here, and only its suffix matters for later equality.
        /// </summary>
        public static explicit operator SdcGridSearchToleranceSampleSpec__Ref(SdcMonteCarloSampleSpec__Ref source) => new SdcGridSearchToleranceSampleSpec__Ref(source.AsString);

        public static implicit operator SdcMonteCarloSampleSpec__Ref(SdcGridSearchToleranceSampleSpec__Ref source) => new SdcMonteCarloSampleSpec__Ref(source.AsString);


        public static explicit operator SdcGridSearchToleranceSampleSpec__Ref(SdcSampleSpec__Ref source) => new SdcGridSearchToleranceSampleSpec__Ref(source.AsString);

        public static implicit operator SdcSampleSpec__Ref(SdcGridSearchToleranceSampleSpec__Ref source) => new SdcSampleSpec__Ref(source.AsString);


        public static explicit operator SdcGridSearchToleranceSampleSpec__Ref(SdcHasParameterSelector__Ref source) => new SdcGridSearchToleranceSampleSpec__Ref(source.AsString);

        public static implicit operator SdcHasParameterSelector__Ref(SdcGridSearchToleranceSampleSpec__Ref source) => new SdcHasParameterSelector__Ref(source.AsString);


        public static explicit operator SdcGridSearchToleranceSampleSpec__Ref(SdcHasExtraParameters__Ref source) => new SdcGridSearchToleranceSampleSpec__Ref(source.AsString);

        public static implicit operator SdcHasExtraParameters__Ref(SdcGridSearchToleranceSampleSpec__Ref source) => new SdcHasExtraParameters__Ref(source.AsString);


        public static explicit operator SdcGridSearchToleranceSampleSpec__Ref(SdcBusinessEntityAbstract__Ref source) => new SdcGridSearchToleranceSampleSpec__Ref(source.AsString);

        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcGridSearchToleranceSampleSpec__Ref source) => new SdcBusinessEntityAbstract__Ref(source.AsString);


        public static explicit operator SdcGridSearchToleranceSampleSpec__Ref(Sdc__Ref source) => new SdcGridSearchToleranceSampleSpec__Ref(source.AsString);

        public static implicit operator Sdc__Ref(SdcGridSearchToleranceSampleSpec__Ref source) => new Sdc__Ref(source.AsString);

        public SdcGridSearchToleranceSampleSpec__Ref(string value)
        {
            // A value like "7" becomes "GRIDSEARCHTOLERANCESAMPLESPEC:7". "OTHER:7" is stored
            // untouched, foreign prefix included.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        public SdcGridSearchToleranceSampleSpec__Ref(Guid source)
        {
            // The Guid is written in its default hyphenated lower-case form, which is the text
            // GuidString later returns.
            AsString = $"{Knuckle}:{source}";
        }

        /// <summary>
        /// default(SdcGridSearchToleranceSampleSpec__Ref) bypasses this constructor and leaves
        /// AsString null.
        /// </summary>
        public SdcGridSearchToleranceSampleSpec__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }
        /// <summary>
        /// Throws a FormatException when the suffix is not Guid text.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Splits on every colon and keeps the last piece. An empty AsString gives an empty result.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        /// <summary>
        /// Compares suffixes only, so "GRIDSEARCHTOLERANCESAMPLESPEC:1" == "OTHER:1" is true.
        /// </summary>
        public static Boolean operator ==(SdcGridSearchToleranceSampleSpec__Ref lhs, SdcGridSearchToleranceSampleSpec__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;
        public static Boolean operator !=(SdcGridSearchToleranceSampleSpec__Ref lhs, SdcGridSearchToleranceSampleSpec__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;
        public Boolean Equals(SdcGridSearchToleranceSampleSpec__Ref other) =>
            GuidString == other.GuidString;
        public override Boolean Equals(object? obj) =>
            obj is SdcGridSearchToleranceSampleSpec__Ref t
                ? Equals(t)
                : false;
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override Int32 GetHashCode() => GuidString.GetHashCode();
        /// <summary>
        /// Holds the prefix followed by the text of Guid.Empty.
        /// </summary>
        public static SdcGridSearchToleranceSampleSpec__Ref Empty = new SdcGridSearchToleranceSampleSpec__Ref(Guid.Empty);
    }
}
