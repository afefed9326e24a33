/*
 * Stores a MATHTYPE reference as one prefixed string. The id read from after the last colon drives
 * equality, hashing and GUID parsing, while the casts pass the full string to and from Sdc__Ref.
 */
namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    using System.ComponentModel;
    using Newtonsoft.Json;
    using System;
    using BelleZa.SdcSchema.lanrefen.generated;
    using System.Linq;

    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMathType__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcMathType__Ref : ISdc__Ref
    {
        /// <summary>
        /// The source string goes through the string constructor, so a string that already holds a
        /// colon keeps its own prefix: "OTHER:x" stays "OTHER:x".
        /// </summary>
        public static explicit operator SdcMathType__Ref(Sdc__Ref source) => new SdcMathType__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcMathType__Ref source) => new Sdc__Ref(source.AsString);

        public const string Knuckle = "MATHTYPE";

        public SdcMathType__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = $"MATHTYPE:{value}";
            }
        }
        
        public SdcMathType__Ref(Guid source) => AsString = $"MATHTYPE:{source.ToString()}";
        public SdcMathType__Ref() : this(Guid.NewGuid()) { }
        
        public string AsString { get; init; }

        [global::Newtonsoft.Json.JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Takes the text after the last colon, so "A:B:C" gives "C", and a string with no colon
        /// comes back whole.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();               
        
        public override string ToString() => AsString;

        /// <summary>
        /// Prefixes are ignored, so "MATHTYPE:x" and "OTHER:x" compare equal. GetHashCode hashes
        /// the same id to stay consistent with this.
        /// </summary>
        public static bool operator ==(SdcMathType__Ref lhs, SdcMathType__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcMathType__Ref lhs, SdcMathType__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcMathType__Ref other) => this.GuidString == other.GuidString;
        public override bool Equals(Object obj) => (obj is SdcMathType__Ref other && Equals(other));
        public override int GetHashCode() => GuidString.GetHashCode();

        public static SdcMathType__Ref Empty = new SdcMathType__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcMathType);
    }
}
