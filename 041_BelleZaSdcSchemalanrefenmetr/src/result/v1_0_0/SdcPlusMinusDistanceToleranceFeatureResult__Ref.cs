/*
 * Identifies an SdcPlusMinusDistanceToleranceFeatureResult by a prefix, a colon and an id held in
 * one string. The constructors produce the string, GuidString and AsGuid extract the id after the
 * last colon, and equality and hashing compare only that id. The casts carry the full string to
 * and from Sdc__Ref, and the attributes hand string and JSON conversion to the shared reference
 * converters.
 */
namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    using System.ComponentModel;
    using Newtonsoft.Json;
    using System;
    using BelleZa.SdcSchema.lanrefen.generated;
    using System.Linq;

    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcPlusMinusDistanceToleranceFeatureResult__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcPlusMinusDistanceToleranceFeatureResult__Ref : ISdc__Ref
    {
        /// <summary>
        /// A source string that already has a colon is kept whole, so a reference with another
        /// type's prefix keeps that prefix after the cast.
        /// </summary>
        public static explicit operator SdcPlusMinusDistanceToleranceFeatureResult__Ref(Sdc__Ref source) => new SdcPlusMinusDistanceToleranceFeatureResult__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcPlusMinusDistanceToleranceFeatureResult__Ref source) => new Sdc__Ref(source.AsString);

        public const string Knuckle = "PLUSMINUSDISTANCETOLERANCEFEATURERESULT";

        public SdcPlusMinusDistanceToleranceFeatureResult__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = $"PLUSMINUSDISTANCETOLERANCEFEATURERESULT:{value}";
            }
        }
        
        public SdcPlusMinusDistanceToleranceFeatureResult__Ref(Guid source) => AsString = $"PLUSMINUSDISTANCETOLERANCEFEATURERESULT:{source.ToString()}";
        public SdcPlusMinusDistanceToleranceFeatureResult__Ref() : this(Guid.NewGuid()) { }
        
        public string AsString { get; init; }

        [global::Newtonsoft.Json.JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Splits on every colon and keeps the last piece: "P:Q:R" yields "R", and a colon-free
        /// string yields itself.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();               
        
        public override string ToString() => AsString;

        /// <summary>
        /// Two references with different prefixes but the same trailing id compare equal, and
        /// GetHashCode hashes that same id so that dictionary lookups agree with it.
        /// </summary>
        public static bool operator ==(SdcPlusMinusDistanceToleranceFeatureResult__Ref lhs, SdcPlusMinusDistanceToleranceFeatureResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcPlusMinusDistanceToleranceFeatureResult__Ref lhs, SdcPlusMinusDistanceToleranceFeatureResult__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcPlusMinusDistanceToleranceFeatureResult__Ref other) => this.GuidString == other.GuidString;
        public override bool Equals(Object obj) => (obj is SdcPlusMinusDistanceToleranceFeatureResult__Ref other && Equals(other));
        public override int GetHashCode() => GuidString.GetHashCode();

        public static SdcPlusMinusDistanceToleranceFeatureResult__Ref Empty = new SdcPlusMinusDistanceToleranceFeatureResult__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcPlusMinusDistanceToleranceFeatureResult);
    }
}
