/*
 * References a compartmented index by text of the form INDEXCOMPARTMENTED:id. Implicit operators
 * widen it to SdcIndexAbstract__Ref and Sdc__Ref, and explicit ones narrow those back. All of them
 * copy AsString unchanged. Identity, used by ==, Equals and GetHashCode alike, is only the text
 * after the last colon.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcIndexCompartmented__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcIndexCompartmented__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        new public const string Knuckle = "INDEXCOMPARTMENTED";
        /// <summary>
        /// Narrowing performs no kind check: an abstract ref holding "INDEXRANGE:g" yields a
        /// compartmented ref whose text is still "INDEXRANGE:g".
        /// </summary>
        public static explicit operator SdcIndexCompartmented__Ref(SdcIndexAbstract__Ref source) { return new SdcIndexCompartmented__Ref(source.AsString); }
        public static implicit operator SdcIndexAbstract__Ref(SdcIndexCompartmented__Ref source) { return new SdcIndexAbstract__Ref(source.AsString); }
        public static explicit operator SdcIndexCompartmented__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcIndexCompartmented__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcIndexCompartmented__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }
        /// <summary>
        /// The prefix is added only when the value has no colon, so "g" becomes
        /// "INDEXCOMPARTMENTED:g".
        /// </summary>
        public SdcIndexCompartmented__Ref(string value) { AsString = (value.Contains(":")) ? value : $"INDEXCOMPARTMENTED:{value}"; }
        public SdcIndexCompartmented__Ref(Guid source) { AsString = $"INDEXCOMPARTMENTED:{source.ToString()}"; }
        /// <summary>
        /// Each parameterless construction draws a new random Guid.
        /// </summary>
        public SdcIndexCompartmented__Ref() : this(Guid.NewGuid()) { }
        public string AsString { get; init; }
        /// <summary>
        /// Parses the final segment and throws FormatException when it is not a GUID.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); } }
        public string GuidString { get { return AsString.Split(':').Last(); } }
        public override string ToString() { return AsString; }
        /// <summary>
        /// Compares final segments only, so refs differing just in prefix are equal.
        /// </summary>
        public static bool operator ==(SdcIndexCompartmented__Ref lhs,SdcIndexCompartmented__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
        public static bool operator !=(SdcIndexCompartmented__Ref lhs,SdcIndexCompartmented__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }
        public bool Equals(SdcIndexCompartmented__Ref other) { return GuidString == other.GuidString; }
        public override bool Equals(Object obj)
        {
            // Any other type, including another ref struct or null, gives false.
            if (obj is SdcIndexCompartmented__Ref)
            {
                SdcIndexCompartmented__Ref thie = (SdcIndexCompartmented__Ref)obj;
                return Equals(thie);
            }
            return false;
        }
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() { return GuidString.GetHashCode(); }
        /// <summary>
        /// Built from Guid.Empty. Equal to any ref of this type whose final segment matches that
        /// Guid's string form.
        /// </summary>
        public static SdcIndexCompartmented__Ref Empty = new SdcIndexCompartmented__Ref(Guid.Empty);
        /// <summary>
        /// The concrete SdcIndexCompartmented class this ref names.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(SdcIndexCompartmented);
    };
}
