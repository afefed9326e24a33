/*
 * Defines an organization that carries its own identity reference, serialized as _id, and a
 * required name, together with the reference struct used for that identity. The class exposes the
 * identity through OrganizationRef and also, widened to the general Sdc__Ref, through its Ref
 * property for IRefable. Its constructors add the ORGANIZATION prefix when no colon is present. It
 * converts implicitly to business-entity and general references and explicitly back. Equality,
 * hash and AsGuid use only the text after the last colon.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using System.ComponentModel;
using System.Linq;


namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
    [JsonObject]
    public class SdcOrganization : ISdcOrganization, IRefable
    {


/// <summary>
///   Ref
/// </summary>
[JsonIgnore]
public Sdc__Ref Ref { get=> this.OrganizationRef; }


        /// <summary>
        /// Starts as Empty, so the references of organizations created without setting this field
        /// all compare equal. How it appears in JSON is decided by the converter attached to the
        /// struct.
        /// </summary>
        [JsonProperty("_id")]
        public SdcOrganization__Ref OrganizationRef { get; set; } = SdcOrganization__Ref.Empty;


        /// <summary>
        /// Deserialization fails when the name is absent or null.
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        public string Name { get; set; } = "";


        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.prd:Organization-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Organization";

        /// <summary>
        /// The identity struct is copied by value, so the clone keeps the same reference and is
        /// equal to the original by identity. A distinct organization needs a new OrganizationRef
        /// assigned.
        /// </summary>
        public virtual object Clone() =>
            new SdcOrganization()
            {
                OrganizationRef = OrganizationRef,

                Name = Name,
            };

        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }



    [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcOrganization__Ref>))]
    [Newtonsoft.Json.JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcOrganization__Ref: ISdc__Ref
    {
        /// <summary>
        /// Also written inline in the constructors, so changing it here alone does not change the
        /// stored prefix.
        /// </summary>
        public const string Knuckle = "ORGANIZATION";

        // Explicit conversions of references to conjugate references
        public static explicit operator SdcOrganization__Ref(SdcBusinessEntity__Ref source) {
            return new SdcOrganization__Ref(source.AsString);
        }

        // The implicit conversion of a reference to a conjugate reference
        public static implicit operator SdcBusinessEntity__Ref(SdcOrganization__Ref source) {
            return new SdcBusinessEntity__Ref(source.AsString);
        }

        // Explicit conversions of references to conjugate references
        public static explicit operator SdcOrganization__Ref(SdcBusinessEntityAbstract__Ref source) {
            return new SdcOrganization__Ref(source.AsString);
        }

        // The implicit conversion of a reference to a conjugate reference
        public static implicit operator SdcBusinessEntityAbstract__Ref(SdcOrganization__Ref source) {
            return new SdcBusinessEntityAbstract__Ref(source.AsString);
        }

        // Explicit conversions of references to conjugate references
        public static explicit operator SdcOrganization__Ref(Sdc__Ref source) {
            return new SdcOrganization__Ref(source.AsString);
        }

        // The implicit conversion of a reference to a conjugate reference
        public static implicit operator Sdc__Ref(SdcOrganization__Ref source) {
            return new Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// For example, "abc" becomes "ORGANIZATION:abc" and "P:abc" stays "P:abc".
        /// </summary>
        public SdcOrganization__Ref(string value)
            {
                if (value.Contains(":"))
                {
                AsString = value;
                }
                else
                {
                AsString = $"{"ORGANIZATION"}:{value}";
            }
        }


        public SdcOrganization__Ref(System.Guid source)
            {
                AsString = $"{"ORGANIZATION"}:{source.ToString()}";
        }

        /// <summary>
        /// Each parameterless new gets a fresh random GUID, whereas OrganizationRef defaults to
        /// Empty.
        /// </summary>
        public SdcOrganization__Ref(): this(Guid.NewGuid()) {}

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString  {
            get {
                // For example, "ORGANIZATION:abc" yields "abc", and the hash and equality use only
                // this part.
                return $"{AsString.Split(':').Last()}";
            }
        }


        public override string ToString() {
            return AsString;
        }



        /// <summary>
        /// This is the default identity of every new SdcOrganization until one is assigned.
        /// </summary>
        public static SdcOrganization__Ref Empty = new SdcOrganization__Ref(Guid.Empty);
        /// <summary>
        /// The prefix is ignored, so "ORGANIZATION:x" and "PERSON:x" compare equal.
        /// </summary>
        public static bool operator==(SdcOrganization__Ref lhs, SdcOrganization__Ref rhs){
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator!=(SdcOrganization__Ref lhs, SdcOrganization__Ref rhs){
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcOrganization__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals (object? obj)
        {
            if (obj is SdcOrganization__Ref t) { // instead of using as, use pattern matching
                return Equals(t);
            }
            return false;
        }
        // Hashes the text after the last colon only, like equality.
        public override int GetHashCode() => GuidString.GetHashCode();

        // TypeReferredTo is not just conjugate,but more useful as a class type identifier
        public static readonly Type TypeReferredTo = typeof(SdcOrganization);

    }

}
