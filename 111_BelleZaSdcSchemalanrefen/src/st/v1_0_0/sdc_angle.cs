/*
 * Angle measure plus its typed reference. SdcAngle carries a double Value and a UnitSystem string,
 * both required when Newtonsoft.Json reads or writes it, and Clone copies them into a new object.
 * SdcAngle__Ref stores one string of the form ANGLE, colon, id. Its string constructor adds the
 * prefix only when no colon is present, and its casts to and from SdcSimpleMeasureAbstract__Ref
 * and Sdc__Ref hand the raw string through that constructor. Equality uses only the part after the
 * last colon.
 */
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using Newtonsoft.Json;
using System;
using System.Linq;
using System.Net.Http.Headers;
namespace BelleZa.SdcSchema.lanrefen.st.v1_0_0
{
    /// <summary>
    /// A unit of angular measure.
    /// </summary>
    [JsonObject]
    public class SdcAngle:
    /*
    * Inheritance Section
    */
        ISdcAngle,
        BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcSimpleMeasureAbstract,
        BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
        System.ICloneable
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.st:Angle-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "Angle";

        /// <summary>
        /// Defaults to empty so that a fresh object passes the required check on write.
        /// </summary>
        [JsonProperty("unitSystem", Required = Required.Always)]
        public string UnitSystem { get; set; } = "";

        public SdcAngle():base(){}

        public  virtual object Clone()
        {
            return new SdcAngle(){
                Value = Value,
                UnitSystem = UnitSystem
            };
        }

        [JsonProperty("value", Required = Required.Always)]
        public double Value { get; set; }

        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcAngle__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcAngle__Ref : ISdc__Ref
    {
        public static readonly Type TypeReferredTo = typeof( SdcAngle );

        public const string Knuckle = "ANGLE";

        /// <summary>
        /// Narrowing cast: a prefixed source string keeps its original prefix, since the
        /// constructor adds ANGLE only when no colon is found.
        /// </summary>
        public static explicit operator SdcAngle__Ref( SdcSimpleMeasureAbstract__Ref source ) => new SdcAngle__Ref( source.AsString );
        public static implicit operator SdcSimpleMeasureAbstract__Ref( SdcAngle__Ref source ) => new SdcSimpleMeasureAbstract__Ref( source.AsString );
        public static explicit operator SdcAngle__Ref( Sdc__Ref source ) => new SdcAngle__Ref( source.AsString );
        public static implicit operator Sdc__Ref( SdcAngle__Ref source ) => new Sdc__Ref( source.AsString );

        public SdcAngle__Ref(string value)
        {
            if (value.Contains(":")) { AsString = value; }
            else { AsString = $"{Knuckle}:{value}"; }
        }

        public SdcAngle__Ref(Guid source) { AsString = $"{Knuckle}:{source}";}

        /// <summary>
        /// Gives a new random Guid each time, so two references made this way differ.
        /// </summary>
        public SdcAngle__Ref() : this( Guid.NewGuid() ) { }

        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// For "ANGLE:abc" this yields "abc"; AsGuid then fails with FormatException because "abc"
        /// is not a Guid.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public static SdcAngle__Ref Empty = new SdcAngle__Ref(Guid.Empty);

        public override string ToString() { return AsString; }

        public static bool operator ==(SdcAngle__Ref lhs, SdcAngle__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

        public static bool operator !=(SdcAngle__Ref lhs, SdcAngle__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
        public bool Equals(SdcAngle__Ref other) { return GuidString == other.GuidString; }

        public override bool Equals(object obj)
        {
            if (obj is SdcAngle__Ref) { SdcAngle__Ref other = (SdcAngle__Ref)obj; return Equals(other); }
            else { return false; }
        }

        /// <summary>
        /// Hashes the same text that equality compares, so equal references give equal hash codes.
        /// </summary>
        public override int GetHashCode() { return GuidString.GetHashCode(); }
    }
}
