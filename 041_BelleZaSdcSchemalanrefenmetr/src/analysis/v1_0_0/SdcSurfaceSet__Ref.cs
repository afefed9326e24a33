/*
 * Wraps a string reference of the form SURFACESET:text, which Newtonsoft.Json and TypeConverter
 * handle through the attached converters, and converts to and from the general Sdc__Ref. Equality
 * and hashing rest only on the text after the last colon.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using System.ComponentModel;
using Newtonsoft.Json.Converters;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcSurfaceSet__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcSurfaceSet__Ref : BelleZa.SdcSchema.lanrefen.generated.ISdc__Ref
    {
        /// <summary>
        /// The constructors write the same prefix as a literal rather than through this constant.
        /// </summary>
        public const string Knuckle = "SURFACESET";

        public static explicit operator SdcSurfaceSet__Ref(BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref source) => new SdcSurfaceSet__Ref(source.AsString);

        public static implicit operator BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(SdcSurfaceSet__Ref source) => new BelleZa.SdcSchema.lanrefen.generated.Sdc__Ref(source.AsString);

        /// <summary>
        /// Text containing a colon is kept verbatim, so "abc" becomes "SURFACESET:abc" but "X:abc"
        /// stays as it is; a null value throws NullReferenceException.
        /// </summary>
        public SdcSurfaceSet__Ref(string value)
        {
            this.AsString = (value.Contains(":")) ? value : String.Concat("SURFACESET", ":", value);
        }

        public SdcSurfaceSet__Ref(Guid source) => this.AsString = "SURFACESET" + ":" + source.ToString();

        /// <summary>
        /// Each call makes a fresh GUID; default(SdcSurfaceSet__Ref) skips this constructor and
        /// leaves AsString null.
        /// </summary>
        public SdcSurfaceSet__Ref()
            : this(Guid.NewGuid())
        {
        }
        public string AsString { get; init; }

        // AsGuid is derived, so the Json deserializer ignores it
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// "A:B:C" yields "C"; AsGuid throws FormatException when this part is not a GUID.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        /// <summary>
        /// Ignores the prefix, so "X:abc" equals "SURFACESET:abc".
        /// </summary>
        public static bool operator ==(SdcSurfaceSet__Ref lhs, SdcSurfaceSet__Ref rhs) => lhs.GuidString == rhs.GuidString;

        public static bool operator !=(SdcSurfaceSet__Ref lhs, SdcSurfaceSet__Ref rhs) => lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcSurfaceSet__Ref other) => GuidString == other.GuidString;

        public override bool Equals(object obj) => (obj is SdcSurfaceSet__Ref as_) ? Equals(as_) : false;

        /// <summary>
        /// Hashes the text after the last colon only, like equality.
        /// </summary>
        public override int GetHashCode() => this.GuidString.GetHashCode();

        public static SdcSurfaceSet__Ref Empty = new SdcSurfaceSet__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcSurfaceSet);
    }
}
