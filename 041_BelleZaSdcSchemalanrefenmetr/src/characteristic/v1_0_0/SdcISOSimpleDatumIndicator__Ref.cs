/*
 * Typed reference to a simple ISO datum indicator, held in AsString as a prefix, a colon and an
 * identifier. Besides Sdc__Ref, it converts to and from SdcISOBaseDatumIndicator__Ref. Widening to
 * the base or generic reference is implicit and narrowing back is explicit, and each conversion
 * hands AsString to the target's string constructor. Identity is the text after the last colon,
 * and ==, Equals and GetHashCode all use it.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcISOSimpleDatumIndicator__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcISOSimpleDatumIndicator__Ref : ISdc__Ref
    {
        public const string Knuckle = "ISOSIMPLEDATUMINDICATOR";
        
        /// <summary>
        /// Narrowing does not check the prefix. A base reference string that contains a colon keeps
        /// its own prefix, so the result's AsString need not start with Knuckle.
        /// </summary>
        public static explicit operator SdcISOSimpleDatumIndicator__Ref(SdcISOBaseDatumIndicator__Ref source)
        {
            return new SdcISOSimpleDatumIndicator__Ref(source.AsString);
        }
        
        public static implicit operator SdcISOBaseDatumIndicator__Ref(SdcISOSimpleDatumIndicator__Ref source)
        {
            return new SdcISOBaseDatumIndicator__Ref(source.AsString);
        }
        public static explicit operator SdcISOSimpleDatumIndicator__Ref(Sdc__Ref source)
        {
            return new SdcISOSimpleDatumIndicator__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcISOSimpleDatumIndicator__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        
        public SdcISOSimpleDatumIndicator__Ref(string value)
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

        public SdcISOSimpleDatumIndicator__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        /// <summary>
        /// Each call draws a new random GUID, so two references built this way differ. default(T)
        /// skips this constructor and leaves AsString null.
        /// </summary>
        public SdcISOSimpleDatumIndicator__Ref() : this(System.Guid.NewGuid())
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

        public static bool operator == (SdcISOSimpleDatumIndicator__Ref lhs, SdcISOSimpleDatumIndicator__Ref rhs) {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcISOSimpleDatumIndicator__Ref lhs, SdcISOSimpleDatumIndicator__Ref rhs) {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcISOSimpleDatumIndicator__Ref other) {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object obj) {
            if (obj is SdcISOSimpleDatumIndicator__Ref asType) {
                return Equals(asType);
            }
            return false;
        }

        /// <summary>
        /// Hashing the same tail that Equals compares keeps equal references in the same dictionary
        /// bucket.
        /// </summary>
        public override int GetHashCode() {
            return GuidString.GetHashCode();
        }

        public static SdcISOSimpleDatumIndicator__Ref Empty = new SdcISOSimpleDatumIndicator__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcISOSimpleDatumIndicator);
    }
}
