/*
 * A readonly struct that names an entity implementing ISdcHasExtraParameters by one string of
 * prefix, colon and identifier. Strings passed in keep any prefix they already carry, while plain
 * text or a Guid gets HASEXTRAPARAMETERS. The parameterless form draws a new random Guid. The cast
 * pair with Sdc__Ref moves that string unchanged, and the comparison operators, Equals and
 * GetHashCode work on the suffix alone.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcHasExtraParameters__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcHasExtraParameters__Ref : ISdc__Ref
    {
        public const string Knuckle = "HASEXTRAPARAMETERS";
        public static readonly Type TypeReferredTo = typeof(ISdcHasExtraParameters);
        /// <summary>
        /// Must be written as a cast. The base text is copied without checking that its prefix
        /// matches Knuckle.
        /// </summary>
        public static explicit operator SdcHasExtraParameters__Ref(Sdc__Ref source) => new SdcHasExtraParameters__Ref(source.AsString);

        public static implicit operator Sdc__Ref(SdcHasExtraParameters__Ref source) => new Sdc__Ref(source.AsString);

        public SdcHasExtraParameters__Ref(string value)
        {
            // For example, "abc" is stored as "HASEXTRAPARAMETERS:abc".
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        public SdcHasExtraParameters__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source}";
        }

        /// <summary>
        /// default(SdcHasExtraParameters__Ref) does not run this and leaves AsString null.
        /// </summary>
        public SdcHasExtraParameters__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// For "HASEXTRAPARAMETERS:abc" this gives "abc".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        /// <summary>
        /// Ordinal suffix comparison, so "A:abc" and "B:abc" are equal.
        /// </summary>
        public static Boolean operator ==(SdcHasExtraParameters__Ref lhs, SdcHasExtraParameters__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;
        public static Boolean operator !=(SdcHasExtraParameters__Ref lhs, SdcHasExtraParameters__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;
        public Boolean Equals(SdcHasExtraParameters__Ref other) =>
            GuidString == other.GuidString;
        public override Boolean Equals(object? obj) =>
            obj is SdcHasExtraParameters__Ref t
                ? Equals(t)
                : false;
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override Int32 GetHashCode() => GuidString.GetHashCode();
        public static SdcHasExtraParameters__Ref Empty = new SdcHasExtraParameters__Ref(Guid.Empty);
    }
}
