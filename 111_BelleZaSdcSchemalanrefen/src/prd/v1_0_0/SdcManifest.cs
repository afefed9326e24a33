/*
 * Defines a manifest that holds string-keyed collections of parts, assemblies, connectors and
 * business entities plus a required name, serialized with Newtonsoft.Json, together with a
 * reference struct that identifies a manifest. The class carries a constant type tag, which its
 * SdcJsonType property returns, and its Clone builds new dictionaries. The reference struct stores
 * one text made of a prefix, a colon and an identifier. Its constructors add the MANIFEST prefix
 * when the text has none, and its equality, hash and AsGuid read only the text after the last
 * colon.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using System.ComponentModel;
using System.Linq;


namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
    [JsonObject]
    public class SdcManifest : ISdcManifest
    {




        /// <summary>
        /// Each dictionary starts empty, so a JSON document that omits the property leaves an empty
        /// collection rather than null.
        /// </summary>
        [JsonProperty("parts")]
        public Dictionary<string, ISdcPart> Parts { get; set; } = new();


        [JsonProperty("assemblies")]
        public Dictionary<string, ISdcAssembly> Assemblies { get; set; } = new();


        [JsonProperty("connectors")]
        public Dictionary<string, ISdcConnector> Connectors { get; set; } = new();


        [JsonProperty("businessEntities")]
        public Dictionary<string, ISdcBusinessEntityAbstract> BusinessEntities { get; set; } = new();


        /// <summary>
        /// Required.Always makes Newtonsoft.Json fail deserialization when the name property is
        /// absent or null.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";


        /// <summary>
        /// This tag is returned by SdcJsonType for every instance; being a constant, it is never
        /// written as an object field.
        /// </summary>
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.prd:Manifest-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Manifest";

        /// <summary>
        /// The new dictionaries let keys be added or removed on the clone without touching the
        /// original. The part, assembly, connector and entity objects themselves are shared, not
        /// cloned, so editing one through the clone changes it in the original too.
        /// </summary>
        public virtual object Clone() =>
            new SdcManifest()
            {

                Parts = Parts.ToDictionary(entry => entry.Key, entry => entry.Value),
                Assemblies = Assemblies.ToDictionary(entry => entry.Key, entry => entry.Value),
                Connectors = Connectors.ToDictionary(entry => entry.Key, entry => entry.Value),
                BusinessEntities = BusinessEntities.ToDictionary(entry => entry.Key, entry => entry.Value),
                Name = Name,
            };

        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }



    [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcManifest__Ref>))]
    [Newtonsoft.Json.JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcManifest__Ref: ISdc__Ref
    {
        /// <summary>
        /// The constructors repeat this prefix as an inline literal, so changing this constant
        /// alone does not change the stored text.
        /// </summary>
        public const string Knuckle = "MANIFEST";

        // Explicit conversions of references to conjugate references
        public static explicit operator SdcManifest__Ref(SdcBusinessEntity__Ref source) {
            return new SdcManifest__Ref(source.AsString);
        }

        // The implicit conversion of a reference to a conjugate reference
        public static implicit operator SdcBusinessEntity__Ref(SdcManifest__Ref source) {
            return new SdcBusinessEntity__Ref(source.AsString);
        }

        // Explicit conversions of references to conjugate references
        public static explicit operator SdcManifest__Ref(SdcBusinessEntityAbstract__Ref source) {
            return new SdcManifest__Ref(source.AsString);
        }

        // The implicit conversion of a reference to a conjugate reference
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcManifest__Ref source) {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }

        // Explicit conversions of references to conjugate references
        public static explicit operator SdcManifest__Ref(Sdc__Ref source) {
            return new SdcManifest__Ref(source.AsString);
        }

        // The implicit conversion of a reference to a conjugate reference
        public static implicit operator Sdc__Ref(SdcManifest__Ref source) {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// Text without a colon gets the prefix, so "abc" becomes "MANIFEST:abc"; text with any
        /// colon is stored unchanged, so "X:abc" stays "X:abc".
        /// </summary>
        public SdcManifest__Ref(string value)
            {
                if (value.Contains(":"))
                {
                AsString = value;
                }
                else
                {
                AsString = $"{"MANIFEST"}:{value}";
            }
        }


        public SdcManifest__Ref(System.Guid source)
            {
                AsString = $"{"MANIFEST"}:{source.ToString()}";
        }

        /// <summary>
        /// Each parameterless new produces a fresh random identifier, not Empty.
        /// </summary>
        public SdcManifest__Ref(): this(Guid.NewGuid()) {}

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString  {
            get {
                // Splits on every colon and keeps the last piece, so "MANIFEST:abc" yields "abc"
                // and "A:B:c" yields "c".
                return $"{AsString.Split(':').Last()}";
            }
        }


        public override string ToString() {
            return AsString;
        }



        /// <summary>
        /// Built from Guid.Empty through the GUID constructor; being a plain static field, any
        /// assignment to it changes what every later reader sees.
        /// </summary>
        public static SdcManifest__Ref Empty = new SdcManifest__Ref(Guid.Empty);
        /// <summary>
        /// Only the identifier is compared, so "MANIFEST:abc" equals "X:abc" and the prefix plays
        /// no part.
        /// </summary>
        public static bool operator==(SdcManifest__Ref lhs, SdcManifest__Ref rhs){
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator!=(SdcManifest__Ref lhs, SdcManifest__Ref rhs){
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcManifest__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals (object? obj)
        {
            if (obj is SdcManifest__Ref t) { // instead of using as, use pattern matching
                return Equals(t);
            }
            return false;
        }
        // Hashes the text after the last colon only, like equality.
        public override int GetHashCode() => GuidString.GetHashCode();

        // TypeReferredTo is not just conjugate,but more useful as a class type identifier
        public static readonly Type TypeReferredTo = typeof(SdcManifest);

    }

}
