/*
 * Monetary amount with its typed reference. SdcCurrency pairs a double Value with a Unit string,
 * where the measure types use UnitSystem, and it implements no measure base interface. Both fields
 * are required by Newtonsoft.Json. SdcCurrency__Ref stores CURRENCY, colon, id and converts only
 * to and from Sdc__Ref, passing the stored string through its string constructor. Equality and
 * hashing use the part after the last colon.
 */
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System;
using System.Linq;
using System.Net.Http.Headers;
namespace BelleZa.SdcSchema.lanrefen.st.v1_0_0
{
    /// <summary>
    /// A monetary amount in a specific currency.
    /// </summary>
    [JsonObject]
    public class SdcCurrency:
    /*
    * Inheritance Section
    */
        ISdcCurrency,
        BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable,
        System.ICloneable
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.st:Currency-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "Currency";

        /// <summary>
        /// Serialized as "unit"; the empty default keeps a new instance from failing the required
        /// check when it is written.
        /// </summary>
        [JsonProperty("unit", Required = Required.Always)]
        public string Unit { get; set; } = "";

        public SdcCurrency():base(){}

        public  virtual object Clone()
        {
            return new SdcCurrency(){
                Value = Value,
                Unit = Unit
            };
        }

        /// <summary>
        /// Required.Always: a JSON object without "value" fails to deserialize.
        /// </summary>
        [JsonProperty("value", Required = Required.Always)]
        public double Value { get; set; }

        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcCurrency__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcCurrency__Ref : ISdc__Ref
    {
        public static readonly Type TypeReferredTo = typeof( SdcCurrency );

        public const string Knuckle = "CURRENCY";

        /// <summary>
        /// The only narrowing cast here; a source string that already holds a colon is kept
        /// unchanged.
        /// </summary>
        public static explicit operator SdcCurrency__Ref( Sdc__Ref source ) => new SdcCurrency__Ref( source.AsString );
        public static implicit operator Sdc__Ref( SdcCurrency__Ref source ) => new Sdc__Ref( source.AsString );

        public SdcCurrency__Ref(string value)
        {
            // "12" becomes "CURRENCY:12", while "A:B:12" is kept whole and its id reads as "12".
            if (value.Contains(":")) { AsString = value; }
            else { AsString = $"{Knuckle}:{value}"; }
        }

        public SdcCurrency__Ref(Guid source) { AsString = $"{Knuckle}:{source}";}

        /// <summary>
        /// A new random Guid on each call.
        /// </summary>
        public SdcCurrency__Ref() : this( Guid.NewGuid() ) { }

        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();

        public static SdcCurrency__Ref Empty = new SdcCurrency__Ref(Guid.Empty);

        public override string ToString() { return AsString; }

        public static bool operator ==(SdcCurrency__Ref lhs, SdcCurrency__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

        public static bool operator !=(SdcCurrency__Ref lhs, SdcCurrency__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
        public bool Equals(SdcCurrency__Ref other) { return GuidString == other.GuidString; }

        public override bool Equals(object obj)
        {
            if (obj is SdcCurrency__Ref) { SdcCurrency__Ref other = (SdcCurrency__Ref)obj; return Equals(other); }
            else { return false; }
        }

        public override int GetHashCode() { return GuidString.GetHashCode(); }
    }
}
