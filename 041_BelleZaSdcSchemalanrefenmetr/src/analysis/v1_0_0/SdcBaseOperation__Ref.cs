/*
 * Names an operation by text of the form "BASEOPERATION:<guid>", converting to and from Sdc__Ref
 * through its string constructor. Equality and hash look only at the text after the last colon, so
 * refs with different prefixes but the same GUID text compare equal.
 */
using System;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [System.ComponentModel.TypeConverter(typeof(SdcReferenceTypeConverter<SdcBaseOperation__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcBaseOperation__Ref :
        ISdc__Ref
    {
        public const string Knuckle = "BASEOPERATION";
        public static explicit operator SdcBaseOperation__Ref(Sdc__Ref source) => new(source.AsString);
        public static implicit operator Sdc__Ref(SdcBaseOperation__Ref source) => new(source.AsString);

        /// <summary>
        /// Text with any colon is kept whole, so "CALCULATIONOPERATION:g" passed here keeps that
        /// prefix; only bare text such as "abc" gets "BASEOPERATION:" added, and a null value
        /// throws at Contains.
        /// </summary>
        public SdcBaseOperation__Ref(string value)
        {
            if (value.Contains(":"))
                AsString = value;
            else
                AsString = $"BASEOPERATION:{value}";
        }

        public SdcBaseOperation__Ref(Guid source)
        {
            AsString = $"BASEOPERATION:{source}";
        }

        public SdcBaseOperation__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':').Last();

        public override string ToString()
        {
            return AsString;
        }

        public static bool operator ==(SdcBaseOperation__Ref lhs, SdcBaseOperation__Ref rhs)
        {
            return lhs.GuidString == rhs.GuidString;
        }

        public static bool operator !=(SdcBaseOperation__Ref lhs, SdcBaseOperation__Ref rhs)
        {
            return lhs.GuidString != rhs.GuidString;
        }

        public bool Equals(SdcBaseOperation__Ref other)
        {
            return GuidString==other.GuidString;
        }

        public override bool Equals(object? obj)
        {
            if (obj is SdcBaseOperation__Ref other)
                return Equals(other);
            return false;
        }

        public override int GetHashCode()
        {
            // Uses the GUID part only, like equality.
            return GuidString.GetHashCode();
        }

        public static SdcBaseOperation__Ref Empty = new SdcBaseOperation__Ref(Guid.Empty);
        
        /// <summary>
        /// Points at the interface ISdcBaseOperation rather than a class, unlike the other refs in
        /// these files.
        /// </summary>
        public static readonly Type TypeReferredTo = typeof(ISdcBaseOperation);
    }
}
