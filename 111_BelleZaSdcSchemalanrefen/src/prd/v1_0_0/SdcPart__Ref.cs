using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using BelleZa.SdcSchema.lanrefen.generated;
using System.ComponentModel;
using System.Linq;


namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
    /// <summary>
    /// A typed part ID in the form "PART:&lt;guid&gt;" that widens implicitly to component,
    /// has-ports and generic references.
    /// </summary>
    [TypeConverterAttribute(typeof(SdcReferenceTypeConverter<SdcPart__Ref>))]
    [Newtonsoft.Json.JsonConverterAttribute(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcPart__Ref: ISdc__Ref
    {
        public const string Knuckle = "PART";

        // Explicit conversions of references to conjugate references
        public static explicit operator SdcPart__Ref(SdcComponent__Ref source) {
            // Narrowing back to a part only re-wraps the string; it does not check that the ID
            // really belongs to a part.
            return new SdcPart__Ref(source.AsString);
        }

        // The implicit conversion of a reference to a conjugate reference
        public static implicit operator SdcComponent__Ref(SdcPart__Ref source) {
            return new SdcComponent__Ref(source.AsString);
        }

        // Explicit conversions of references to conjugate references
        public static explicit operator SdcPart__Ref(SdcHasPorts__Ref source) {
            return new SdcPart__Ref(source.AsString);
        }

        // The implicit conversion of a reference to a conjugate reference
        public static implicit operator SdcHasPorts__Ref(SdcPart__Ref source) {
            return new SdcHasPorts__Ref(source.AsString);
        }

        // Explicit conversions of references to conjugate references
        public static explicit operator SdcPart__Ref(Sdc__Ref source) {
            return new SdcPart__Ref(source.AsString);
        }

        // The implicit conversion of a reference to a conjugate reference
        public static implicit operator Sdc__Ref(SdcPart__Ref source) {
            return new Sdc__Ref(source.AsString);
        }

        public SdcPart__Ref(string value)
            {
                // Values that already hold a colon pass through unchanged; others become
                // "PART:<value>".
                if (value.Contains(":"))
                {
                AsString = value;
                }
                else
                {
                AsString = $"{"PART"}:{value}";
            }
        }


        public SdcPart__Ref(System.Guid source)
            {
                AsString = $"{"PART"}:{source.ToString()}";
        }

        /// <summary>
        /// Default construction creates a new random ID, not Empty.
        /// </summary>
        public SdcPart__Ref(): this(Guid.NewGuid()) {}

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString  {
            get {
                // The GUID part is whatever follows the last colon; AsGuid fails when that text is
                // not a valid GUID.
                return $"{AsString.Split(':').Last()}";
            }
        }


        public override string ToString() {
            return AsString;
        }



        public static SdcPart__Ref Empty = new SdcPart__Ref(Guid.Empty);
        /// <summary>
        /// Parts are compared by GUID part alone, so the prefix has no effect on equality.
        /// </summary>
        public static bool operator==(SdcPart__Ref lhs, SdcPart__Ref rhs){
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator!=(SdcPart__Ref lhs, SdcPart__Ref rhs){
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcPart__Ref other)
        {
            return GuidString == other.GuidString;
        }

        public override bool Equals (object? obj)
        {
            if (obj is SdcPart__Ref t) { // instead of using as, use pattern matching
                return Equals(t);
            }
            return false;
        }
        // Hashes the text after the last colon only, like equality.
        public override int GetHashCode() => GuidString.GetHashCode();

        // TypeReferredTo is not just conjugate,but more useful as a class type identifier
        public static readonly Type TypeReferredTo = typeof(ISdcPart);

    }

}
