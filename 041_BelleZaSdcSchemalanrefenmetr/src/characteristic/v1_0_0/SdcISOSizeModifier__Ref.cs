/*
 * Typed reference to an ISO size modifier, stored as a prefix, a colon and an identifier in
 * AsString. Strings without a colon get Knuckle prepended, and strings with one are kept as given.
 * Only the part after the last colon counts for equality, hashing and AsGuid. Conversion to
 * Sdc__Ref is implicit and conversion back is explicit, both through the string constructor.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcISOSizeModifier__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcISOSizeModifier__Ref : ISdc__Ref
    {
        public const string Knuckle = "ISOSIZEMODIFIER";
        
        /// <summary>
        /// Explicit, because any generic reference is accepted. Its string passes through the
        /// string constructor, which keeps whatever prefix it already has.
        /// </summary>
        public static explicit operator SdcISOSizeModifier__Ref(Sdc__Ref source)
        {
            return new SdcISOSizeModifier__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcISOSizeModifier__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        
        public SdcISOSizeModifier__Ref(string value)
        {
            if (value.Contains(":"))
            {
                AsString = value;
            }
            else
            {
                AsString = $"{Knuckle}:{value}";
            }
        }

        public SdcISOSizeModifier__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        public SdcISOSizeModifier__Ref() : this(System.Guid.NewGuid())
        {
        }
        
        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Takes the text after the last colon. "ISOSIZEMODIFIER:a:b" yields "b", and a string with
        /// no colon yields itself.
        /// </summary>
        public string GuidString => AsString.Split(':')
            .Last();

        public override string ToString() {
            return AsString;
        }

        /// <summary>
        /// Compares tails only, so "ISOSIZEMODIFIER:x" and "OTHER:x" are equal here.
        /// </summary>
        public static bool operator == (SdcISOSizeModifier__Ref lhs, SdcISOSizeModifier__Ref rhs) {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcISOSizeModifier__Ref lhs, SdcISOSizeModifier__Ref rhs) {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcISOSizeModifier__Ref other) {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object obj) {
            if (obj is SdcISOSizeModifier__Ref asType) {
                return Equals(asType);
            }
            return false;
        }

        public override int GetHashCode() {
            return GuidString.GetHashCode();
        }

        public static SdcISOSizeModifier__Ref Empty = new SdcISOSizeModifier__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcISOSizeModifier);
    }
}
