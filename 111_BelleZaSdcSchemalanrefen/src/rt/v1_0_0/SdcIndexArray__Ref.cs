/*
 * References an index array by text of the form INDEXARRAY:id. It converts implicitly up to
 * SdcIndexAbstract__Ref and Sdc__Ref, and explicitly back down. Every conversion copies AsString.
 * Equality, hashing and GuidString look only at the part after the last colon, so the prefix never
 * affects identity.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcIndexArray__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcIndexArray__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        new public const string Knuckle = "INDEXARRAY";
        /// <summary>
        /// Narrowing from the abstract ref keeps its text, so "INDEXABSTRACT:g" stays as it is
        /// because it already has a colon. Widening goes through the abstract ref's string
        /// constructor.
        /// </summary>
        public static explicit operator SdcIndexArray__Ref(SdcIndexAbstract__Ref source) { return new SdcIndexArray__Ref(source.AsString); }
        public static implicit operator SdcIndexAbstract__Ref(SdcIndexArray__Ref source) { return new SdcIndexAbstract__Ref(source.AsString); }
        public static explicit operator SdcIndexArray__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcIndexArray__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcIndexArray__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }
        /// <summary>
        /// Bare text such as "7" becomes "INDEXARRAY:7", and any text containing a colon is taken
        /// as given.
        /// </summary>
        public SdcIndexArray__Ref(string value) { AsString = (value.Contains(":")) ? value : $"INDEXARRAY:{value}"; }
        public SdcIndexArray__Ref(Guid source) { AsString = $"INDEXARRAY:{source.ToString()}"; }
        public SdcIndexArray__Ref() : this(Guid.NewGuid()) { }
        /// <summary>
        /// Init-only, so an object initializer can overwrite the constructor's result.
        /// </summary>
        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); } }
        /// <summary>
        /// Returns the whole text when no colon is present.
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); } }
        public override string ToString() { return AsString; }
        /// <summary>
        /// Compares GuidString only, so array refs holding "INDEXARRAY:g" and "INDEXABSTRACT:g" are
        /// equal.
        /// </summary>
        public static bool operator ==(SdcIndexArray__Ref lhs,SdcIndexArray__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
        public static bool operator !=(SdcIndexArray__Ref lhs,SdcIndexArray__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }
        public bool Equals(SdcIndexArray__Ref other) { return GuidString == other.GuidString; }
        public override bool Equals(Object obj)
        {
            if (obj is SdcIndexArray__Ref)
            {
                SdcIndexArray__Ref thie = (SdcIndexArray__Ref)obj;
                return Equals(thie);
            }
            return false;
        }
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() { return GuidString.GetHashCode(); }
        public static SdcIndexArray__Ref Empty = new SdcIndexArray__Ref(Guid.Empty);
        /// <summary>
        /// The concrete SdcIndexArray class this ref names.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcIndexArray);
    };
}
