/*
 * Identifies layout objects of any kind by text of the form LAYOUTABSTRACT:id, converting only to
 * and from Sdc__Ref. The layout base ref defines its own conversions to and from this type.
 * Equality and hashing use just the text after the last colon.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcLayoutAbstract__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcLayoutAbstract__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        new public const string Knuckle = "LAYOUTABSTRACT";
        public static explicit operator SdcLayoutAbstract__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcLayoutAbstract__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcLayoutAbstract__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }
        /// <summary>
        /// Bare text gets the "LAYOUTABSTRACT:" prefix, and text that already has a colon is kept,
        /// so a converted "LAYOUTBASE:g" stays so.
        /// </summary>
        public SdcLayoutAbstract__Ref(string value) { AsString = (value.Contains(":")) ? value : $"LAYOUTABSTRACT:{value}"; }
        public SdcLayoutAbstract__Ref(Guid source) { AsString = $"LAYOUTABSTRACT:{source.ToString()}"; }
        /// <summary>
        /// A new random Guid is drawn on every call.
        /// </summary>
        public SdcLayoutAbstract__Ref() : this(Guid.NewGuid()) { }
        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); } }
        /// <summary>
        /// Returns the final colon-separated segment, or the whole text when there is no colon.
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); } }
        public override string ToString() { return AsString; }
        /// <summary>
        /// Refs differing only before the last colon compare equal.
        /// </summary>
        public static bool operator ==(SdcLayoutAbstract__Ref lhs,SdcLayoutAbstract__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
        public static bool operator !=(SdcLayoutAbstract__Ref lhs,SdcLayoutAbstract__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }
        public bool Equals(SdcLayoutAbstract__Ref other) { return GuidString == other.GuidString; }
        public override bool Equals(Object obj)
        {
            // Null and boxed values of other types, even another ref struct with the same GUID
            // text, give false.
            if (obj is SdcLayoutAbstract__Ref)
            {
                SdcLayoutAbstract__Ref thie = (SdcLayoutAbstract__Ref)obj;
                return Equals(thie);
            }
            return false;
        }
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() { return GuidString.GetHashCode(); }
        /// <summary>
        /// Built from Guid.Empty.
        /// </summary>
        public static SdcLayoutAbstract__Ref Empty = new SdcLayoutAbstract__Ref(Guid.Empty);
        /// <summary>
        /// Names the ISdcLayoutAbstract interface, not a concrete class.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(ISdcLayoutAbstract);
    };
}
