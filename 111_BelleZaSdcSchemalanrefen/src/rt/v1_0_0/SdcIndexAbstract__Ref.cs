/*
 * Identifies index objects of any kind by text of the form INDEXABSTRACT:id, convertible only to
 * and from the general Sdc__Ref. The array, compartmented and range refs supply their own
 * conversions to and from this type. Identity rests on the part after the last colon.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcIndexAbstract__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcIndexAbstract__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        new public const string Knuckle = "INDEXABSTRACT";
        public static explicit operator SdcIndexAbstract__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcIndexAbstract__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcIndexAbstract__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }
        /// <summary>
        /// Text containing a colon is stored unchanged, so converting an "INDEXRANGE:g" ref keeps
        /// that prefix. Bare text gets "INDEXABSTRACT:" in front.
        /// </summary>
        public SdcIndexAbstract__Ref(string value) { AsString = (value.Contains(":")) ? value : $"INDEXABSTRACT:{value}"; }
        public SdcIndexAbstract__Ref(Guid source) { AsString = $"INDEXABSTRACT:{source.ToString()}"; }
        public SdcIndexAbstract__Ref() : this(Guid.NewGuid()) { }
        /// <summary>
        /// The accessor is init-only, so an object initializer can replace the text the constructor
        /// built and bypass the prefix rule.
        /// </summary>
        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); } }
        /// <summary>
        /// Split on ':' followed by Last gives the final segment, for example "g" from "a:b:g".
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); } }
        public override string ToString() { return AsString; }
        public static bool operator ==(SdcIndexAbstract__Ref lhs,SdcIndexAbstract__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
        public static bool operator !=(SdcIndexAbstract__Ref lhs,SdcIndexAbstract__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }
        public bool Equals(SdcIndexAbstract__Ref other) { return GuidString == other.GuidString; }
        public override bool Equals(Object obj)
        {
            // Only a boxed SdcIndexAbstract__Ref can match. A boxed range ref with the same GUID
            // text gives false, although converting it first would make it equal.
            if (obj is SdcIndexAbstract__Ref)
            {
                SdcIndexAbstract__Ref thie = (SdcIndexAbstract__Ref)obj;
                return Equals(thie);
            }
            return false;
        }
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() { return GuidString.GetHashCode(); }
        public static SdcIndexAbstract__Ref Empty = new SdcIndexAbstract__Ref(Guid.Empty);
        /// <summary>
        /// Names the ISdcIndexAbstract interface, not a concrete class.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(ISdcIndexAbstract);
    };
}
