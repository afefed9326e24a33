/*
 * Typed reference to a length, held as one string of the form prefix, colon, id. The constructors
 * add the LENGTH prefix when the input has no colon. Conversions to and from wider reference types
 * pass the raw string through. Equality and hashing look only at the text after the last colon.
 */
using System.ComponentModel;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System;
using System.Linq;
using System.Net.Http.Headers;
namespace BelleZa.SdcSchema.lanrefen.st.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcLength__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcLength__Ref : ISdc__Ref
    {
        public static readonly Type TypeReferredTo = typeof( SdcLength );

        public const string Knuckle = "LENGTH";

        public static explicit operator SdcLength__Ref( BelleZa.SdcSchema.lanrefen.rt.v1_0_0.SdcSimpleMeasureAbstract__Ref source ) => new SdcLength__Ref( source.AsString );
        public static implicit operator BelleZa.SdcSchema.lanrefen.rt.v1_0_0.SdcSimpleMeasureAbstract__Ref( SdcLength__Ref source ) => new BelleZa.SdcSchema.lanrefen.rt.v1_0_0.SdcSimpleMeasureAbstract__Ref( source.AsString );
        public static explicit operator SdcLength__Ref( Sdc__Ref source ) => new SdcLength__Ref( source.AsString );
        public static implicit operator Sdc__Ref( SdcLength__Ref source ) => new Sdc__Ref( source.AsString );

        public SdcLength__Ref(string value)
        {
            // A colon means the string is treated as already prefixed and is kept as given, even
            // if its prefix is not LENGTH; "abc" becomes "LENGTH:abc".
            if (value.Contains(":")) { AsString = value; }
            else { AsString = $"{Knuckle}:{value}"; }
        }

        public SdcLength__Ref(Guid source) { AsString = $"{Knuckle}:{source}";}

        /// <summary>
        /// Each parameterless construction draws a fresh random Guid.
        /// </summary>
        public SdcLength__Ref() : this( Guid.NewGuid() ) { }

        public string AsString { get; init; }
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Text after the last colon, or the whole string when there is none. AsGuid throws
        /// FormatException if this part is not a Guid.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public static SdcLength__Ref Empty = new SdcLength__Ref(Guid.Empty);

        public override string ToString() { return AsString; }

        /// <summary>
        /// Prefixes are ignored, so "X:abc" and "LENGTH:abc" compare equal.
        /// </summary>
        public static bool operator ==(SdcLength__Ref lhs, SdcLength__Ref rhs) { return lhs.GuidString == rhs.GuidString; }

        public static bool operator !=(SdcLength__Ref lhs, SdcLength__Ref rhs) { return lhs.GuidString != rhs.GuidString; }
        public bool Equals(SdcLength__Ref other) { return GuidString == other.GuidString; }

        public override bool Equals(object obj)
        {
            if (obj is SdcLength__Ref) { SdcLength__Ref other = (SdcLength__Ref)obj; return Equals(other); }
            else { return false; }
        }

        public override int GetHashCode() { return GuidString.GetHashCode(); }
    }
}
