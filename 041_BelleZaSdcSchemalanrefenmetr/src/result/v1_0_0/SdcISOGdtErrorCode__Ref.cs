/*
 * Typed reference to an ISO Gdt error code, stored in AsString as "ISOGDTERRORCODE:<guid>". Every
 * constructor funnels into that string, and every read of the GUID splits it at colons and takes
 * the last piece. The operators, Equals and GetHashCode compare only that piece, so the prefix
 * never takes part in identity.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.ComponentModel;
using System.Linq;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcISOGdtErrorCode__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcISOGdtErrorCode__Ref : ISdc__Ref
    {
        public const string Knuckle = "ISOGDTERRORCODE";

        public static SdcISOGdtErrorCode__Ref Empty = new SdcISOGdtErrorCode__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcISOGdtErrorCode);

        public SdcISOGdtErrorCode__Ref(string value)
        {
            if (value.Contains(':'))
            {
                AsString = value;
            }
            else
            {
                AsString = $"{Knuckle}:{value}";
            }
        }

        public SdcISOGdtErrorCode__Ref(Guid source)
        { AsString = $"{Knuckle}:{source.ToString()}"; }

        public SdcISOGdtErrorCode__Ref() : this(Guid.NewGuid()) { }

        public string AsString { get; init; }

        // Without colon
        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        /// <summary>
        /// For "ISOGDTERRORCODE:1f..." this yields "1f...", and with no colon it is the whole
        /// string. A default(...) struct has a null AsString, so this throws
        /// NullReferenceException.
        /// </summary>
        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        /// <summary>
        /// Comparison is ordinal on that text, so "A:x" equals "B:x", but upper- and lower-case
        /// spellings of one GUID differ.
        /// </summary>
        public static bool operator ==(SdcISOGdtErrorCode__Ref lhs, SdcISOGdtErrorCode__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcISOGdtErrorCode__Ref lhs, SdcISOGdtErrorCode__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcISOGdtErrorCode__Ref other) => this.GuidString == other.GuidString;
        public override bool Equals(object? obj)
        {
            if (obj is SdcISOGdtErrorCode__Ref SdcISOGdtErrorCode__Ref)
            {
                return Equals(SdcISOGdtErrorCode__Ref);
            }

            return false;
        }
        public override int GetHashCode() => this.GuidString.GetHashCode();

        public static explicit operator SdcISOGdtErrorCode__Ref(Sdc__Ref source) => new SdcISOGdtErrorCode__Ref(source.AsString);
        public static implicit operator Sdc__Ref(SdcISOGdtErrorCode__Ref source) => new Sdc__Ref(source.AsString);
    }
}
