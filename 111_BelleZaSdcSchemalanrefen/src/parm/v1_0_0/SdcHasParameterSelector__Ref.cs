/*
 * A readonly struct holding a prefixed reference string for anything implementing
 * ISdcHasParameterSelector. The include and both grid-search reference structs convert into it
 * implicitly, and it converts to and from Sdc__Ref in the same way, copying AsString each time.
 * Constructors add HASPARAMETERSELECTOR only when the text lacks a colon. Comparisons use the text
 * after the last colon.
 */
using System.ComponentModel;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcHasParameterSelector__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcHasParameterSelector__Ref : ISdc__Ref
    {
        public const string Knuckle = "HASPARAMETERSELECTOR";
        /// <summary>
        /// SdcInclude implements this interface.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(ISdcHasParameterSelector);
        public static explicit operator SdcHasParameterSelector__Ref(Sdc__Ref source) => new SdcHasParameterSelector__Ref(source.AsString);

        public static implicit operator Sdc__Ref(SdcHasParameterSelector__Ref source) => new Sdc__Ref(source.AsString);

        public SdcHasParameterSelector__Ref(string value)
        {
            // "42" becomes "HASPARAMETERSELECTOR:42", and "INCLUDE:42" stays as it is.
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"{Knuckle}:{value}";
        }

        public SdcHasParameterSelector__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source}";
        }

        /// <summary>
        /// default(SdcHasParameterSelector__Ref) skips this constructor and leaves AsString null.
        /// </summary>
        public SdcHasParameterSelector__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }
        /// <summary>
        /// Guid.Parse throws when the suffix is not Guid text.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        /// <summary>
        /// "INCLUDE:42" == "HASPARAMETERSELECTOR:42" is true because only suffixes are compared.
        /// </summary>
        public static Boolean operator ==(SdcHasParameterSelector__Ref lhs, SdcHasParameterSelector__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;
        public static Boolean operator !=(SdcHasParameterSelector__Ref lhs, SdcHasParameterSelector__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;
        public Boolean Equals(SdcHasParameterSelector__Ref other) =>
            GuidString == other.GuidString;
        public override Boolean Equals(object? obj) =>
            obj is SdcHasParameterSelector__Ref t
                ? Equals(t)
                : false;
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override Int32 GetHashCode() => GuidString.GetHashCode();
        public static SdcHasParameterSelector__Ref Empty = new SdcHasParameterSelector__Ref(Guid.Empty);
    }
}
