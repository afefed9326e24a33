/*
 * Wraps a UNIT-prefixed reference string made from a GUID or a string, with conversions to and
 * from SdcEntity__Ref and the general Sdc__Ref. Every conversion feeds AsString to the target
 * constructor unchanged. Comparison and hashing look only at the segment after the last colon, so
 * two references carrying one GUID are equal whatever their prefixes.
 */
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    /// <summary>
    /// Reference to <see cref="SdcUnit"/>.
    /// UNIT:0f09965a-efb3-4b34-9236-eac57e415440
    /// </summary>
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcUnit__Ref>))]
    [Newtonsoft.Json.JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcUnit__Ref : generated.ISdc__Ref
    {
        public const string Knuckle = "UNIT";
        /// <summary>
        /// Both directions hand AsString over unchanged; an ENTITY-style prefix on the source stays
        /// after conversion, because this constructor keeps any string that holds a colon.
        /// </summary>
        public static explicit operator SdcUnit__Ref(SdcEntity__Ref source)
        {
            return new SdcUnit__Ref(source.AsString);
        }

        public static implicit operator SdcEntity__Ref(SdcUnit__Ref source)
        {
            return new SdcEntity__Ref(source.AsString);
        }
        public static explicit operator SdcUnit__Ref(generated.Sdc__Ref source)
        {
            return new SdcUnit__Ref(source.AsString);
        }

        public static implicit operator generated.Sdc__Ref(SdcUnit__Ref source)
        {
            return new generated.Sdc__Ref(source.AsString);
        }

        /// <summary>
        /// "abc" becomes "UNIT:abc"; "X:abc" is kept as "X:abc".
        /// </summary>
        public SdcUnit__Ref(string value)
        {
            if (value.Contains(':')) AsString = value;
            else AsString = Knuckle + ":" + value;
        }

        public SdcUnit__Ref(System.Guid source)
        {
            AsString = Knuckle + ":" + source;
        }

        /// <summary>
        /// A fresh GUID per call; default(SdcUnit__Ref) bypasses it and leaves AsString null.
        /// </summary>
        public SdcUnit__Ref() : this(System.Guid.NewGuid()) { }
        /// <summary>
        /// The value of this reference as a string.
        /// </summary>
        public string AsString { get; init; }
        /// <summary>
        /// The value of this reference as a guid.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public System.Guid AsGuid => System.Guid.Parse(GuidString);

        /// <summary>
        /// (GUID as string)
        /// </summary>
        public string GuidString
        {
            get
            {
                // Takes the piece after the last colon, so "UNIT:a:b" gives "b".
                return AsString.Split(':').Last();
            }
        }


        public override string ToString() => AsString;
        public static bool operator ==(SdcUnit__Ref lhs, SdcUnit__Ref rhs)
            => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcUnit__Ref lhs, SdcUnit__Ref rhs)
            => lhs.GuidString != rhs.GuidString;

        /// <summary>
        /// Uses GuidString alone, the same rule as ==, != and GetHashCode.
        /// </summary>
        public bool Equals(SdcUnit__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj)
        {
            if (obj is SdcUnit__Ref t) return Equals(t);
            else return false;
        }
        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }

        /// <summary>
        /// The concrete SdcUnit class this reference targets.
        /// </summary>
        public static readonly System.Type TypeReferredTo = typeof(SdcUnit);
        public static SdcUnit__Ref Empty = new SdcUnit__Ref(System.Guid.Empty);

    }
}
