/*
 * Typed reference to an ISO size tolerance, held in AsString as a prefix, a colon and an
 * identifier. It converts to and from SdcBaseTolerance__Ref, SdcBaseCharacteristic__Ref and
 * Sdc__Ref. Conversions towards those types are implicit and conversions back are explicit, each
 * passing AsString through a string constructor. Equality, hashing and AsGuid all use only the
 * text after the last colon.
 */
using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcISOSizeTolerance__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcISOSizeTolerance__Ref : ISdc__Ref
    {
        public const string Knuckle = "ISOSIZETOLERANCE";
        
        /// <summary>
        /// Explicit, because any base tolerance reference is accepted. Its string keeps its own
        /// prefix when it contains a colon, and it still equals a size tolerance reference with the
        /// same tail.
        /// </summary>
        public static explicit operator SdcISOSizeTolerance__Ref(SdcBaseTolerance__Ref source)
        {
            return new SdcISOSizeTolerance__Ref(source.AsString);
        }
        
        public static implicit operator SdcBaseTolerance__Ref(SdcISOSizeTolerance__Ref source)
        {
            return new SdcBaseTolerance__Ref(source.AsString);
        }
        public static explicit operator SdcISOSizeTolerance__Ref(SdcBaseCharacteristic__Ref source)
        {
            return new SdcISOSizeTolerance__Ref(source.AsString);
        }
        
        public static implicit operator SdcBaseCharacteristic__Ref(SdcISOSizeTolerance__Ref source)
        {
            return new SdcBaseCharacteristic__Ref(source.AsString);
        }
        public static explicit operator SdcISOSizeTolerance__Ref(Sdc__Ref source)
        {
            return new SdcISOSizeTolerance__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcISOSizeTolerance__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }
        
        /// <summary>
        /// Null input throws from Contains. A GUID string without a prefix, such as the output of
        /// Guid.ToString(), becomes "ISOSIZETOLERANCE:" plus that string.
        /// </summary>
        public SdcISOSizeTolerance__Ref(string value)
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

        public SdcISOSizeTolerance__Ref(Guid source)
        {
            AsString = $"{Knuckle}:{source.ToString()}";
        }

        public SdcISOSizeTolerance__Ref() : this(System.Guid.NewGuid())
        {
        }
        
        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// Split builds a new array on each read, so every ==, Equals, GetHashCode and AsGuid call
        /// allocates.
        /// </summary>
        public string GuidString => AsString.Split(':')
            .Last();

        public override string ToString() {
            return AsString;
        }

        public static bool operator == (SdcISOSizeTolerance__Ref lhs, SdcISOSizeTolerance__Ref rhs) {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcISOSizeTolerance__Ref lhs, SdcISOSizeTolerance__Ref rhs) {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcISOSizeTolerance__Ref other) {
            return GuidString == other.GuidString;
        }

        public override bool Equals(object obj) {
            if (obj is SdcISOSizeTolerance__Ref asType) {
                return Equals(asType);
            }
            return false;
        }

        public override int GetHashCode() {
            return GuidString.GetHashCode();
        }

        /// <summary>
        /// Shared reference built from Guid.Empty; AsGuid on it returns Guid.Empty.
        /// </summary>
        public static SdcISOSizeTolerance__Ref Empty = new SdcISOSizeTolerance__Ref(System.Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcISOSizeTolerance);
    }
}
