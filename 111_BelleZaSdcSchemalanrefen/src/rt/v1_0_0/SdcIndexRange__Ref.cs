/*
 * References an index range by text of the form INDEXRANGE:id. It widens implicitly to
 * SdcIndexAbstract__Ref and Sdc__Ref and narrows explicitly from them, each time by passing
 * AsString through. GuidString, the text after the last colon, decides equality and hashing.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcIndexRange__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcIndexRange__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        new public const string Knuckle = "INDEXRANGE";
        /// <summary>
        /// The narrowing conversion accepts any abstract ref and keeps its text unchanged, so no
        /// check confirms that the source names a range.
        /// </summary>
        public static explicit operator SdcIndexRange__Ref(SdcIndexAbstract__Ref source) { return new SdcIndexRange__Ref(source.AsString); }
        public static implicit operator SdcIndexAbstract__Ref(SdcIndexRange__Ref source) { return new SdcIndexAbstract__Ref(source.AsString); }
        public static explicit operator SdcIndexRange__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcIndexRange__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcIndexRange__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }
        /// <summary>
        /// "5" becomes "INDEXRANGE:5", while "A:5" is kept as it is because it already contains a
        /// colon.
        /// </summary>
        public SdcIndexRange__Ref(string value) { AsString = (value.Contains(":")) ? value : $"INDEXRANGE:{value}"; }
        public SdcIndexRange__Ref(Guid source) { AsString = $"INDEXRANGE:{source.ToString()}"; }
        /// <summary>
        /// Chains to the Guid constructor with a fresh random Guid.
        /// </summary>
        public SdcIndexRange__Ref() : this(Guid.NewGuid()) { }
        public string AsString { get; init; }
        /// <summary>
        /// Excluded from JSON. Guid.Parse throws FormatException on a non-GUID final segment such
        /// as "5".
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); } }
        /// <summary>
        /// "x:y:z" yields "z"; text without a colon is returned whole.
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); } }
        public override string ToString() { return AsString; }
        /// <summary>
        /// The prefix plays no part in the comparison: "INDEXRANGE:g" equals "INDEXABSTRACT:g" when
        /// both are held as range refs.
        /// </summary>
        public static bool operator ==(SdcIndexRange__Ref lhs,SdcIndexRange__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
        public static bool operator !=(SdcIndexRange__Ref lhs,SdcIndexRange__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }
        public bool Equals(SdcIndexRange__Ref other) { return GuidString == other.GuidString; }
        public override bool Equals(Object obj)
        {
            // Only a boxed SdcIndexRange__Ref can compare equal.
            if (obj is SdcIndexRange__Ref)
            {
                SdcIndexRange__Ref thie = (SdcIndexRange__Ref)obj;
                return Equals(thie);
            }
            return false;
        }
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() { return GuidString.GetHashCode(); }
        public static SdcIndexRange__Ref Empty = new SdcIndexRange__Ref(Guid.Empty);
        /// <summary>
        /// The concrete SdcIndexRange class this ref names.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcIndexRange);
    };
}
