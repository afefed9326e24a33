/*
 * Area measure together with its typed reference struct. SdcArea holds a double Value and a
 * UnitSystem string that Newtonsoft.Json treats as required in both directions, and Clone gives a
 * new object with the same two values. SdcArea__Ref keeps a single string shaped as AREA, colon,
 * id. It converts to and from SdcSimpleMeasureAbstract__Ref and Sdc__Ref by passing that string
 * along, and it compares and hashes by the segment after the last colon.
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
    /// A unit of square (area) measure.
    /// </summary>
    [JsonObject]
    public class SdcArea:
    /*
    * Inheritance Section
    */
        ISdcArea,
        BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcSimpleMeasureAbstract,
        BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
        System.ICloneable
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.st:Area-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "Area";

        [JsonProperty("unitSystem", Required = Required.Always)]
        public string UnitSystem { get; set; } = "";

        public SdcArea():base(){}

        public  virtual object Clone()
        {
            // A plain field copy is enough here, since the fields are one double and one string.
            return new SdcArea(){
                Value = Value,
                UnitSystem = UnitSystem
            };
        }

        [JsonProperty("value", Required = Required.Always)]
        public double Value { get; set; }

        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcArea__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcArea__Ref : ISdc__Ref
    {
        public static readonly Type TypeReferredTo = typeof( SdcArea );

        /// <summary>
        /// Prefix that the string and Guid constructors put in front of the id.
        /// </summary>
        public const string Knuckle = "AREA";

        public static explicit operator SdcArea__Ref( SdcSimpleMeasureAbstract__Ref source ) => new SdcArea__Ref( source.AsString );
        public static implicit operator SdcSimpleMeasureAbstract__Ref( SdcArea__Ref source ) => new SdcSimpleMeasureAbstract__Ref( source.AsString );
        public static explicit operator SdcArea__Ref( Sdc__Ref source ) => new SdcArea__Ref( source.AsString );
        public static implicit operator Sdc__Ref( SdcArea__Ref source ) => new Sdc__Ref( source.AsString );

        public SdcArea__Ref(string value)
        {
            // An input such as "LENGTH:abc" stays as is, so an AREA reference can carry another
            // prefix.
            if (value.Contains(":")) { AsString = value; }
            else { AsString = $"{Knuckle}:{value}"; }
        }

        /// <summary>
        /// Produces "AREA:" followed by the Guid in its default hyphenated form.
        /// </summary>
        public SdcArea__Ref(Guid source) { AsString = $"{Knuckle}:{source}";}

        public SdcArea__Ref() : this( Guid.NewGuid() ) { }

        public string AsString { get; init; }
        /// <summary>
        /// Parses the id part and throws FormatException when it is not a Guid.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();

        /// <summary>
        /// Shared reference built from Guid.Empty.
        /// </summary>
        public static SdcArea__Ref Empty = new SdcArea__Ref(Guid.Empty);

        public override string ToString() { return AsString; }

        /// <summary>
        /// Only the ids are compared: "AREA:abc" == "X:abc" is true, while "AREA:abc" == "AREA:abd"
        /// is false.
        /// </summary>
        public static bool operator ==(SdcArea__Ref lhs, SdcArea__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

        public static bool operator !=(SdcArea__Ref lhs, SdcArea__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
        public bool Equals(SdcArea__Ref other) { return GuidString == other.GuidString; }

        public override bool Equals(object obj)
        {
            if (obj is SdcArea__Ref) { SdcArea__Ref other = (SdcArea__Ref)obj; return Equals(other); }
            else { return false; }
        }

        public override int GetHashCode() { return GuidString.GetHashCode(); }
    }
}
