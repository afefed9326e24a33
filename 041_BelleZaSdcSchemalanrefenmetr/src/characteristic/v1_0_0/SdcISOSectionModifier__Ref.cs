/*
 * Typed reference to an ISO section modifier, held in AsString as a prefix, a colon and an
 * identifier, usually a GUID. The constructors build that string, and GuidString and AsGuid read
 * the part after the last colon back out. Equality and hashing use only that tail, so references
 * with different prefixes but the same tail are equal. Conversions to and from Sdc__Ref pass
 * AsString to the target's string constructor.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcISOSectionModifier__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcISOSectionModifier__Ref : ISdc__Ref
    {
        public const string Knuckle = "ISOSECTIONMODIFIER";
        
        public static explicit operator SdcISOSectionModifier__Ref(Sdc__Ref source)
        {
            return new SdcISOSectionModifier__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcISOSectionModifier__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        
        /// <summary>
        /// A value containing any colon is kept verbatim, prefix included. A bare value gets
        /// Knuckle prepended, so "abc" becomes "ISOSECTIONMODIFIER:abc", and AsGuid on that
        /// reference throws FormatException.
        /// </summary>
        public SdcISOSectionModifier__Ref(string value)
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

        public SdcISOSectionModifier__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        public SdcISOSectionModifier__Ref() : this(System.Guid.NewGuid())
        {
        }
        
        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':')
            .Last();

        public override string ToString() {
            return AsString;
        }

        /// <summary>
        /// Ordinal comparison of the tails only. Two GUIDs written in different letter case compare
        /// unequal even where AsGuid would give the same value.
        /// </summary>
        public static bool operator == (SdcISOSectionModifier__Ref lhs, SdcISOSectionModifier__Ref rhs) {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcISOSectionModifier__Ref lhs, SdcISOSectionModifier__Ref rhs) {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcISOSectionModifier__Ref other) {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object obj) {
            if (obj is SdcISOSectionModifier__Ref asType) {
                return Equals(asType);
            }
            return false;
        }

        public override int GetHashCode() {
            return GuidString.GetHashCode();
        }

        /// <summary>
        /// Built from Guid.Empty, so it equals any reference of this type whose tail is that GUID's
        /// text, whatever its prefix.
        /// </summary>
        public static SdcISOSectionModifier__Ref Empty = new SdcISOSectionModifier__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcISOSectionModifier);
    }
}
