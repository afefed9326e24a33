/*
 * Defines a person as a required user string plus a required organization, serialized with
 * Newtonsoft.Json, and a reference struct that identifies a person by prefixed text. Clone copies
 * the user and clones the organization through its own Clone, so the copy's organization is a
 * separate object. The reference struct adds the PERSON prefix when the given text has no colon.
 * It compares, hashes and parses only the text after the last colon.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using System.ComponentModel;
using System.Linq;


namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
    [JsonObject]
    public class SdcPerson : ISdcPerson
    {




        [JsonProperty("user", Required = Required.Always)]
        public string User { get; set; } = "";


        /// <summary>
        /// The default is a new organization whose identity starts as Empty, so a person built in
        /// code always has one. Deserialization fails when the property is absent.
        /// </summary>
        [JsonProperty("organization", Required = Required.Always)]
        public ISdcOrganization Organization { get; set; } = new SdcOrganization();


        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.prd:Person-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Person";

        /// <summary>
        /// The cast throws InvalidCastException if the organization's Clone returns something other
        /// than an ISdcOrganization.
        /// </summary>
        public virtual object Clone() =>
            new SdcPerson()
            {

                User = User,
                Organization = (ISdcOrganization)Organization.Clone(),
            };

        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }



    [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcPerson__Ref>))]
    [Newtonsoft.Json.JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcPerson__Ref: ISdc__Ref
    {
        public const string Knuckle = "PERSON";


        // Explicit conversions of references to conjugate references

        public static explicit operator SdcPerson__Ref(Sdc__Ref source) {
            return new SdcPerson__Ref(source.AsString);
        }
        public static implicit operator Sdc__Ref(SdcPerson__Ref source) {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// For example, "abc" becomes "PERSON:abc"; any text with a colon is stored unchanged.
        /// </summary>
        public SdcPerson__Ref(string value)
            {
                if (value.Contains(":"))
                {
                AsString = value;
                }
                else
                {
                AsString = $"{"PERSON"}:{value}";
            }
        }


        public SdcPerson__Ref(System.Guid source)
            {
                AsString = $"{"PERSON"}:{source.ToString()}";
        }

        public SdcPerson__Ref(): this(Guid.NewGuid()) {}

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString  {
            get {
                // For example, "PERSON:abc" yields "abc", which is all that equality and hashing
                // look at.
                return $"{AsString.Split(':').Last()}";
            }
        }


        public override string ToString() {
            return AsString;
        }



        public static SdcPerson__Ref Empty = new SdcPerson__Ref(Guid.Empty);
        /// <summary>
        /// References are equal whenever their identifiers match, whatever their prefixes.
        /// </summary>
        public static bool operator==(SdcPerson__Ref lhs, SdcPerson__Ref rhs){
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator!=(SdcPerson__Ref lhs, SdcPerson__Ref rhs){
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcPerson__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals (object? obj)
        {
            if (obj is SdcPerson__Ref t) { // instead of using as, use pattern matching
                return Equals(t);
            }
            return false;
        }
        // Hashes the text after the last colon only, like equality.
        public override int GetHashCode() => GuidString.GetHashCode();

        // TypeReferredTo is not just conjugate,but more useful as a class type identifier
        public static readonly Type TypeReferredTo = typeof(SdcPerson);

    }

}
