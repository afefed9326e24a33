/*
 * Wraps a reference to an SdcISOToleranceRequestResult as one string made of a prefix, a colon and
 * an id, and gives it value semantics. The constructors build that string, GuidString and AsGuid
 * read the id back from the text after the last colon, and equality and hashing use only that id.
 * The attributes send string and JSON conversion through the shared reference converters, and the
 * casts carry the full string to and from the general Sdc__Ref.
 */
namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    using System.ComponentModel;
    using Newtonsoft.Json;
    using System;
    using BelleZa.SdcSchema.lanrefen.generated;
    using System.Linq;

    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcISOToleranceRequestResult__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcISOToleranceRequestResult__Ref : ISdc__Ref
    {
        public static explicit operator SdcISOToleranceRequestResult__Ref(Sdc__Ref source) => new SdcISOToleranceRequestResult__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcISOToleranceRequestResult__Ref source) => new Sdc__Ref(source.AsString);

        /// <summary>
        /// Matches the prefix that the constructors write as a literal, so editing one does not
        /// change the other.
        /// </summary>
        public const string Knuckle = "ISOTOLERANCEREQUESTRESULT";

        public SdcISOToleranceRequestResult__Ref(string value)
        {
            // A value with any colon is kept as is, so "X:abc" stays "X:abc", while "abc" becomes
            // "ISOTOLERANCEREQUESTRESULT:abc". A null value throws here.
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = $"ISOTOLERANCEREQUESTRESULT:{value}";
            }
        }
        
        public SdcISOToleranceRequestResult__Ref(Guid source) => AsString = $"ISOTOLERANCEREQUESTRESULT:{source.ToString()}";
        public SdcISOToleranceRequestResult__Ref() : this(Guid.NewGuid()) { }
        
        public string AsString { get; init; }

        [global::Newtonsoft.Json.JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();               
        
        public override string ToString() => AsString;

        public static bool operator ==(SdcISOToleranceRequestResult__Ref lhs, SdcISOToleranceRequestResult__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcISOToleranceRequestResult__Ref lhs, SdcISOToleranceRequestResult__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcISOToleranceRequestResult__Ref other) => this.GuidString == other.GuidString;
        public override bool Equals(Object obj) => (obj is SdcISOToleranceRequestResult__Ref other && Equals(other));
        public override int GetHashCode() => GuidString.GetHashCode();

        public static SdcISOToleranceRequestResult__Ref Empty = new SdcISOToleranceRequestResult__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcISOToleranceRequestResult);
    }
}
