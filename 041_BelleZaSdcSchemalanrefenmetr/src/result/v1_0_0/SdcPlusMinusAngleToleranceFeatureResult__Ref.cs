/*
 * Identifies an SdcPlusMinusAngleToleranceFeatureResult by a string of prefix, colon and id. The
 * constructors build the string, GuidString and AsGuid read back the part after the last colon,
 * and equality and hashing compare only that part. Conversions to and from Sdc__Ref carry the
 * whole string, and the attributes route string and JSON handling through the shared reference
 * converters.
 */
namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    using System.ComponentModel;
    using Newtonsoft.Json;
    using System;
    using BelleZa.SdcSchema.lanrefen.generated;
    using System.Linq;

    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcPlusMinusAngleToleranceFeatureResult__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcPlusMinusAngleToleranceFeatureResult__Ref : ISdc__Ref
    {
        public static explicit operator SdcPlusMinusAngleToleranceFeatureResult__Ref(Sdc__Ref source) => new SdcPlusMinusAngleToleranceFeatureResult__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcPlusMinusAngleToleranceFeatureResult__Ref source) => new Sdc__Ref(source.AsString);

        public const string Knuckle = "PLUSMINUSANGLETOLERANCEFEATURERESULT";

        /// <summary>
        /// The value must be non-null. Text without a colon gains the prefix, so "7" becomes
        /// "PLUSMINUSANGLETOLERANCEFEATURERESULT:7", and text with a colon is kept unchanged.
        /// </summary>
        public SdcPlusMinusAngleToleranceFeatureResult__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = $"PLUSMINUSANGLETOLERANCEFEATURERESULT:{value}";
            }
        }
        
        public SdcPlusMinusAngleToleranceFeatureResult__Ref(Guid source) => AsString = $"PLUSMINUSANGLETOLERANCEFEATURERESULT:{source.ToString()}";
        /// <summary>
        /// Each call draws a fresh GUID, so two instances made this way differ in practice.
        /// </summary>
        public SdcPlusMinusAngleToleranceFeatureResult__Ref() : this(Guid.NewGuid()) { }
        
        public string AsString { get; init; }

        [global::Newtonsoft.Json.JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();               
        
        public override string ToString() => AsString;

        public static bool operator ==(SdcPlusMinusAngleToleranceFeatureResult__Ref lhs, SdcPlusMinusAngleToleranceFeatureResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcPlusMinusAngleToleranceFeatureResult__Ref lhs, SdcPlusMinusAngleToleranceFeatureResult__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcPlusMinusAngleToleranceFeatureResult__Ref other) => this.GuidString == other.GuidString;
        public override bool Equals(Object obj) => (obj is SdcPlusMinusAngleToleranceFeatureResult__Ref other && Equals(other));
        public override int GetHashCode() => GuidString.GetHashCode();

        public static SdcPlusMinusAngleToleranceFeatureResult__Ref Empty = new SdcPlusMinusAngleToleranceFeatureResult__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcPlusMinusAngleToleranceFeatureResult);
    }
}
