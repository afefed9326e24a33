/*
 * A readonly struct that refers to an include entry through one string of prefix, colon and
 * identifier. It widens implicitly to the parameter-selector and base reference structs and
 * narrows back only by explicit cast, copying AsString in both directions. Text without a colon,
 * or a Guid, gets the INCLUDE prefix. Equality and hashing look only past the last colon.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcInclude__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcInclude__Ref : ISdc__Ref
    {
        public const string Knuckle = "INCLUDE";
        public static readonly Type TypeReferredTo = typeof(SdcInclude);
        /// <summary>
        /// The narrowing cast does not check the prefix. Selector text such as
        /// "HASPARAMETERSELECTOR:5" is kept whole because it contains a colon.
        /// </summary>
        public static explicit operator SdcInclude__Ref(SdcHasParameterSelector__Ref source) => new SdcInclude__Ref(source.AsString);

        public static implicit operator SdcHasParameterSelector__Ref(SdcInclude__Ref source) => new SdcHasParameterSelector__Ref(source.AsString);


        public static explicit operator SdcInclude__Ref(Sdc__Ref source) => new SdcInclude__Ref(source.AsString);

        public static implicit operator Sdc__Ref(SdcInclude__Ref source) => new Sdc__Ref(source.AsString);

        public SdcInclude__Ref(string value)
        {
            // "5" becomes "INCLUDE:5".
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        public SdcInclude__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source}";
        }

        /// <summary>
        /// Each call draws a new random Guid. default(SdcInclude__Ref) skips this and leaves
        /// AsString null.
        /// </summary>
        public SdcInclude__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }
        /// <summary>
        /// Fails with a FormatException when the suffix is not Guid text.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        /// <summary>
        /// Ordinal comparison of suffixes, so "INCLUDE:5" equals "OTHER:5".
        /// </summary>
        public static Boolean operator ==(SdcInclude__Ref lhs, SdcInclude__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;
        public static Boolean operator !=(SdcInclude__Ref lhs, SdcInclude__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;
        public Boolean Equals(SdcInclude__Ref other) =>
            GuidString == other.GuidString;
        public override Boolean Equals(object? obj) =>
            obj is SdcInclude__Ref t
                ? Equals(t)
                : false;
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override Int32 GetHashCode() => GuidString.GetHashCode();
        /// <summary>
        /// Holds "INCLUDE:" followed by the text of Guid.Empty.
        /// </summary>
        public static SdcInclude__Ref Empty = new SdcInclude__Ref(Guid.Empty);
    }
}
