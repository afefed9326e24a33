/*
 * Records who made a modification, when, and with what comments, as a Newtonsoft.Json object whose
 * three properties are all required, and pairs it with a reference struct that identifies such a
 * record by prefixed text. Clone gives an independent copy by cloning the person and the timestamp
 * through their own Clone methods. Its constructors add the MODIFICATIONINFORMATION prefix when
 * the text has no colon. Equality, hash and AsGuid read only the text after the last colon.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using ISdcDateTime = BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime;
using SdcDateTime = BelleZa.SdcSchema.lanrefen.v1_0_0.SdcDateTime;
using System.ComponentModel;
using System.Linq;


namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
    [JsonObject]
    public class SdcModificationInformation : ISdcModificationInformation
    {




        /// <summary>
        /// The defaults mean objects built in code always have a person and a timestamp.
        /// Deserialization fails if the JSON lacks by, timestamp or comments.
        /// </summary>
        [JsonProperty("by", Required = Required.Always)]
        public ISdcPerson By { get; set; } = new SdcPerson();


        [JsonProperty("timestamp", Required = Required.Always)]
        public ISdcDateTime Timestamp { get; set; } = new SdcDateTime();


        [JsonProperty("comments", Required = Required.Always)]
        public string Comments { get; set; } = "";


        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.prd:ModificationInformation-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "ModificationInformation";

        /// <summary>
        /// Each cast expects the nested Clone to return the same interface type; if it does not,
        /// the cast throws InvalidCastException.
        /// </summary>
        public virtual object Clone() =>
            new SdcModificationInformation()
            {

                By = (ISdcPerson)By.Clone(),
                Timestamp = (ISdcDateTime)Timestamp.Clone(),
                Comments = Comments,
            };

        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }



    [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcModificationInformation__Ref>))]
    [Newtonsoft.Json.JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcModificationInformation__Ref: ISdc__Ref
    {
        /// <summary>
        /// The constructors write this prefix inline rather than reading the constant.
        /// </summary>
        public const string Knuckle = "MODIFICATIONINFORMATION";


        // Explicit conversions of references to conjugate references

        public static explicit operator SdcModificationInformation__Ref(Sdc__Ref source) {
            return new SdcModificationInformation__Ref(source.AsString);
        }
        public static implicit operator Sdc__Ref(SdcModificationInformation__Ref source) {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// For example, "abc" becomes "MODIFICATIONINFORMATION:abc", while "P:abc" is kept as is
        /// because it contains a colon.
        /// </summary>
        public SdcModificationInformation__Ref(string value)
            {
                if (value.Contains(":"))
                {
                AsString = value;
                }
                else
                {
                AsString = $"{"MODIFICATIONINFORMATION"}:{value}";
            }
        }


        public SdcModificationInformation__Ref(System.Guid source)
            {
                AsString = $"{"MODIFICATIONINFORMATION"}:{source.ToString()}";
        }

        /// <summary>
        /// Each call draws a new random GUID, so two default-constructed references differ.
        /// </summary>
        public SdcModificationInformation__Ref(): this(Guid.NewGuid()) {}

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString  {
            get {
                // Takes the piece after the last colon; the whole text comes back when there is no
                // colon.
                return $"{AsString.Split(':').Last()}";
            }
        }


        public override string ToString() {
            return AsString;
        }



        public static SdcModificationInformation__Ref Empty = new SdcModificationInformation__Ref(Guid.Empty);
        /// <summary>
        /// Two references with different prefixes but the same identifier, such as "A:x" and "B:x",
        /// are equal.
        /// </summary>
        public static bool operator==(SdcModificationInformation__Ref lhs, SdcModificationInformation__Ref rhs){
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator!=(SdcModificationInformation__Ref lhs, SdcModificationInformation__Ref rhs){
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcModificationInformation__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals (object? obj)
        {
            if (obj is SdcModificationInformation__Ref t) { // instead of using as, use pattern matching
                return Equals(t);
            }
            return false;
        }
        // Hashes the text after the last colon only, like equality.
        public override int GetHashCode() => GuidString.GetHashCode();

        // TypeReferredTo is not just conjugate,but more useful as a class type identifier
        public static readonly Type TypeReferredTo = typeof(SdcModificationInformation);

    }

}
