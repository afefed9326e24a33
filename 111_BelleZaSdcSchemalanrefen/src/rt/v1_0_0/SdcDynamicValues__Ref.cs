/*
 * Wraps a text identifier for the SdcDynamicValues class. Refs built here have the form
 * DYNAMICVALUES:id, usually with a GUID after the colon. The constructors build that text, and the
 * conversion operators pass it unchanged between this type and the wider ref types. Identity comes
 * only from GuidString, the text after the last colon, which the equality operators, Equals and
 * GetHashCode all use.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
    /// <summary>
    /// String conversion and JSON reading and writing are handed to the attached generic converters
    /// rather than coded in this struct.
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcDynamicValues__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcDynamicValues__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        new public const string Knuckle = "DYNAMICVALUES";
        /// <summary>
        /// Each operator builds the target from AsString through the target's string constructor.
        /// Conversions into this type keep any text that already holds a colon, so a source with
        /// another prefix keeps it. No check is made that the text names a dynamic values object.
        /// </summary>
        public static explicit operator SdcDynamicValues__Ref(SdcDataObject__Ref source) { return new SdcDynamicValues__Ref(source.AsString); }
        public static implicit operator SdcDataObject__Ref(SdcDynamicValues__Ref source) { return new SdcDataObject__Ref(source.AsString); }
        public static explicit operator SdcDynamicValues__Ref(SdcDataReference__Ref source) { return new SdcDynamicValues__Ref(source.AsString); }
        public static implicit operator SdcDataReference__Ref(SdcDynamicValues__Ref source) { return new SdcDataReference__Ref(source.AsString); }
        public static explicit operator SdcDynamicValues__Ref(SdcDataObjectAbstract__Ref source) { return new SdcDynamicValues__Ref(source.AsString); }
        public static implicit operator SdcDataObjectAbstract__Ref(SdcDynamicValues__Ref source) { return new SdcDataObjectAbstract__Ref(source.AsString); }
        public static explicit operator SdcDynamicValues__Ref(BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) { return new SdcDynamicValues__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcDynamicValues__Ref source) { return new BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString); }
        public static explicit operator SdcDynamicValues__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) { return new SdcDynamicValues__Ref(source.AsString); }
        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcDynamicValues__Ref source) { return new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString); }
        /// <summary>
        /// Text with any colon is stored whole; otherwise the prefix is added, so "abc" becomes
        /// "DYNAMICVALUES:abc" while "X:abc" stays "X:abc".
        /// </summary>
        public SdcDynamicValues__Ref(string value) { AsString = (value.Contains(":")) ? value : $"DYNAMICVALUES:{value}"; }
        public SdcDynamicValues__Ref(Guid source) { AsString = $"DYNAMICVALUES:{source.ToString()}"; }
        /// <summary>
        /// Draws a fresh random Guid on every call, so each such ref gets its own identity.
        /// </summary>
        public SdcDynamicValues__Ref() : this(Guid.NewGuid()) { }
        public string AsString { get; init; }
        /// <summary>
        /// Throws FormatException when the text after the last colon is not a GUID, as for a ref
        /// built from "abc". Refs from the Guid constructors always parse, since Guid.ToString
        /// contains no colon.
        /// </summary>
        [JsonIgnore]
        public Guid AsGuid { get { return Guid.Parse(GuidString); } }
        /// <summary>
        /// With no colon the whole text is returned. default of this struct runs no constructor and
        /// leaves AsString null, so this throws for it.
        /// </summary>
        public string GuidString { get { return AsString.Split(':').Last(); } }
        public override string ToString() { return AsString; }
        /// <summary>
        /// Two refs whose texts differ only before the last colon compare equal, for example "A:g"
        /// and "B:g".
        /// </summary>
        public static bool operator ==(SdcDynamicValues__Ref lhs,SdcDynamicValues__Ref rhs) { return (lhs.GuidString == rhs.GuidString); }
        public static bool operator !=(SdcDynamicValues__Ref lhs,SdcDynamicValues__Ref rhs) { return (lhs.GuidString != rhs.GuidString); }
        public bool Equals(SdcDynamicValues__Ref other) { return GuidString == other.GuidString; }
        /// <summary>
        /// Returns false for null and for any other boxed type, including another ref struct with
        /// the same GUID text.
        /// </summary>
        public override bool Equals(Object obj)
        {
            if (obj is SdcDynamicValues__Ref)
            {
                SdcDynamicValues__Ref thie = (SdcDynamicValues__Ref)obj;
                return Equals(thie);
            }
            return false;
        }
        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() { return GuidString.GetHashCode(); }
        public static SdcDynamicValues__Ref Empty = new SdcDynamicValues__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcDynamicValues);
    };
}
