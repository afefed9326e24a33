/*
 * References a layout base by text of the form LAYOUTBASE:id. It widens implicitly to
 * SdcLayoutAbstract__Ref and Sdc__Ref and narrows explicitly from them. Every conversion carries
 * AsString across unchanged. Identity for ==, Equals and GetHashCode is the text after the last
 * colon alone.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcLayoutBase__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcLayoutBase__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        new public const string Knuckle = "LAYOUTBASE";
        /// <summary>
        /// Narrowing keeps the abstract ref's text, so "LAYOUTABSTRACT:g" stays so, with no check
        /// that it names a layout base. Widening passes the text to the abstract ref's constructor,
        /// which also keeps it.
        /// </summary>
        public static explicit operator SdcLayoutBase__Ref(SdcLayoutAbstract__Ref source) { return new SdcLayoutBase__Ref(source.AsString); }
        public static implicit operator SdcLayoutAbstract__Ref(SdcLayoutBase__Ref source) { return new SdcLayoutAbstract__Ref(source.AsString); }
        public static explicit operator SdcLayoutBase__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcLayoutBase__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcLayoutBase__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }
        /// <summary>
        /// "g" becomes "LAYOUTBASE:g", and any text containing a colon is kept unchanged.
        /// </summary>
        public SdcLayoutBase__Ref(string value) { AsString = (value.Contains(":")) ? value : $"LAYOUTBASE:{value}"; }
        public SdcLayoutBase__Ref(Guid source) { AsString = $"LAYOUTBASE:{source.ToString()}"; }
        /// <summary>
        /// Each call chains to the Guid constructor with a fresh random Guid.
        /// </summary>
        public SdcLayoutBase__Ref() : this(Guid.NewGuid()) { }
        /// <summary>
        /// Init-only, so an object initializer can replace the constructor's text and skip the
        /// prefix rule.
        /// </summary>
        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); } }
        /// <summary>
        /// For "LAYOUTBASE:g" this gives "g".
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); } }
        public override string ToString() { return AsString; }
        /// <summary>
        /// Compares final segments only, so "LAYOUTBASE:g" equals "LAYOUTABSTRACT:g" when both are
        /// held as this type.
        /// </summary>
        public static bool operator ==(SdcLayoutBase__Ref lhs,SdcLayoutBase__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
        public static bool operator !=(SdcLayoutBase__Ref lhs,SdcLayoutBase__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }
        public bool Equals(SdcLayoutBase__Ref other) { return GuidString == other.GuidString; }
        public override bool Equals(Object obj)
        {
            // Only a boxed SdcLayoutBase__Ref can match.
            if (obj is SdcLayoutBase__Ref)
            {
                SdcLayoutBase__Ref thie = (SdcLayoutBase__Ref)obj;
                return Equals(thie);
            }
            return false;
        }
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() { return GuidString.GetHashCode(); }
        public static SdcLayoutBase__Ref Empty = new SdcLayoutBase__Ref(Guid.Empty);
        /// <summary>
        /// Names the ISdcLayoutBase interface, not a concrete class.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(ISdcLayoutBase);
    };
}
