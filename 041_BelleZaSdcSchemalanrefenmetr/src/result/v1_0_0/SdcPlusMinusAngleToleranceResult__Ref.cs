/*
 * Names an SdcPlusMinusAngleToleranceResult through a single string of prefix, colon and id.
 * GuidString and AsGuid read the id after the last colon, and equality and hashing compare only
 * that id, not the prefix. The casts move the whole string to and from Sdc__Ref, and the
 * attributes route string and JSON conversion through the shared reference converters.
 */
namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    using System.ComponentModel;
    using Newtonsoft.Json;
    using System;
    using BelleZa.SdcSchema.lanrefen.generated;
    using System.Linq;

    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcPlusMinusAngleToleranceResult__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcPlusMinusAngleToleranceResult__Ref : ISdc__Ref
    {
        /// <summary>
        /// Any colon in the source keeps its string verbatim, so an Sdc__Ref holding "MATHTYPE:x"
        /// becomes a reference whose AsString is still "MATHTYPE:x".
        /// </summary>
        public static explicit operator SdcPlusMinusAngleToleranceResult__Ref(Sdc__Ref source) => new SdcPlusMinusAngleToleranceResult__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcPlusMinusAngleToleranceResult__Ref source) => new Sdc__Ref(source.AsString);

        public const string Knuckle = "PLUSMINUSANGLETOLERANCERESULT";

        public SdcPlusMinusAngleToleranceResult__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                // Without a colon, "12" becomes "PLUSMINUSANGLETOLERANCERESULT:12".
                AsString = $"PLUSMINUSANGLETOLERANCERESULT:{value}";
            }
        }
        
        public SdcPlusMinusAngleToleranceResult__Ref(Guid source) => AsString = $"PLUSMINUSANGLETOLERANCERESULT:{source.ToString()}";
        public SdcPlusMinusAngleToleranceResult__Ref() : this(Guid.NewGuid()) { }
        
        public string AsString { get; init; }

        [global::Newtonsoft.Json.JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();               
        
        public override string ToString() => AsString;

        public static bool operator ==(SdcPlusMinusAngleToleranceResult__Ref lhs, SdcPlusMinusAngleToleranceResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcPlusMinusAngleToleranceResult__Ref lhs, SdcPlusMinusAngleToleranceResult__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcPlusMinusAngleToleranceResult__Ref other) => this.GuidString == other.GuidString;
        public override bool Equals(Object obj) => (obj is SdcPlusMinusAngleToleranceResult__Ref other && Equals(other));
        public override int GetHashCode() => GuidString.GetHashCode();

        /// <summary>
        /// Built from Guid.Empty through the Guid constructor, so it compares equal to any
        /// reference whose id text matches that GUID's string, whatever its prefix.
        /// </summary>
        public static SdcPlusMinusAngleToleranceResult__Ref Empty = new SdcPlusMinusAngleToleranceResult__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcPlusMinusAngleToleranceResult);
    }
}
