/*
 * Three lengths sharing one unit system, plus a typed reference. SdcLength3 keeps the numbers in a
 * double array that starts as three zeros, together with a required UnitSystem string. The array
 * length is not checked, so JSON can replace it with an array of any length. Clone copies the
 * array so that the clone and the source do not share it. SdcLength3__Ref stores LENGTH3, colon,
 * id; it casts to and from SdcSimpleMeasures3Abstract__Ref, SdcSimpleMeasuresAbstract__Ref and
 * Sdc__Ref via the raw string, and compares by the id after the last colon.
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
    /// A container for three values with one unit system governing them all.
    /// </summary>
    [JsonObject]
    public class SdcLength3:
    /*
    * Inheritance Section
    */
        ISdcLength3,
        BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcSimpleMeasures3Abstract,
        BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcSimpleMeasuresAbstract,
        BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
        System.ICloneable
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.st:Length3-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "Length3";

        /// <summary>
        /// NullValueHandling.Ignore drops a null array on write and skips a JSON null on read,
        /// which leaves the three-zero default in place.
        /// </summary>
        [JsonProperty("value", NullValueHandling = NullValueHandling.Ignore)]
        public double[] Value { get; set; } = new double[3];

        [JsonProperty("unitSystem", Required = Required.Always)]
        public string UnitSystem { get; set; } = "";

        public SdcLength3():base(){}

        public  virtual object Clone()
        {
            return new SdcLength3(){
                Value = Value.ToArray(),
                UnitSystem = UnitSystem
            };
        }

        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcLength3__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcLength3__Ref : ISdc__Ref
    {
        public static readonly Type TypeReferredTo = typeof( SdcLength3 );

        /// <summary>
        /// LENGTH3 differs from the LENGTH prefix, but equality ignores prefixes anyway.
        /// </summary>
        public const string Knuckle = "LENGTH3";

        public static explicit operator SdcLength3__Ref( SdcSimpleMeasures3Abstract__Ref source ) => new SdcLength3__Ref( source.AsString );
        public static implicit operator SdcSimpleMeasures3Abstract__Ref( SdcLength3__Ref source ) => new SdcSimpleMeasures3Abstract__Ref( source.AsString );
        /// <summary>
        /// There are casts for both abstract bases this class implements, and each hands its string
        /// to the string constructor.
        /// </summary>
        public static explicit operator SdcLength3__Ref( SdcSimpleMeasuresAbstract__Ref source ) => new SdcLength3__Ref( source.AsString );
        public static implicit operator SdcSimpleMeasuresAbstract__Ref( SdcLength3__Ref source ) => new SdcSimpleMeasuresAbstract__Ref( source.AsString );
        public static explicit operator SdcLength3__Ref( Sdc__Ref source ) => new SdcLength3__Ref( source.AsString );
        public static implicit operator Sdc__Ref( SdcLength3__Ref source ) => new Sdc__Ref( source.AsString );

        public SdcLength3__Ref(string value)
        {
            if (value.Contains(":")) { AsString = value; }
            else { AsString = $"{Knuckle}:{value}"; }
        }

        public SdcLength3__Ref(Guid source) { AsString = $"{Knuckle}:{source}";}

        public SdcLength3__Ref() : this( Guid.NewGuid() ) { }

        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// The string is split on every colon and Last is taken, so "P:Q:id" yields "id".
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public static SdcLength3__Ref Empty = new SdcLength3__Ref(Guid.Empty);

        public override string ToString() { return AsString; }

        public static bool operator ==(SdcLength3__Ref lhs, SdcLength3__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

        public static bool operator !=(SdcLength3__Ref lhs, SdcLength3__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
        /// <summary>
        /// Uses the same rule as ==, so Equals and the operators agree.
        /// </summary>
        public bool Equals(SdcLength3__Ref other) { return GuidString == other.GuidString; }

        public override bool Equals(object obj)
        {
            if (obj is SdcLength3__Ref) { SdcLength3__Ref other = (SdcLength3__Ref)obj; return Equals(other); }
            else { return false; }
        }

        public override int GetHashCode() { return GuidString.GetHashCode(); }
    }
}
