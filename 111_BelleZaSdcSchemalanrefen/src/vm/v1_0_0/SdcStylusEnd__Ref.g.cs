using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcStylusEnd__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcStylusEnd__Ref: ISdc__Ref
    {
        public const string Knuckle = "STYLUSEND";
        
        public static SdcStylusEnd__Ref Empty = new SdcStylusEnd__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(ISdcStylusEnd);
        
        public static explicit operator SdcStylusEnd__Ref(SdcToolComponentEnd__Ref source)
        {
            return new SdcStylusEnd__Ref(source.AsString);
        }
        
        public static implicit operator SdcToolComponentEnd__Ref(SdcStylusEnd__Ref source)
        {
            return new SdcToolComponentEnd__Ref(source.AsString);
        }
        public static explicit operator SdcStylusEnd__Ref(Sdc__Ref source)
        {
            return new SdcStylusEnd__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcStylusEnd__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }


        public SdcStylusEnd__Ref(string value)
        {
            if(value.Contains(':')) {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}:{value}";
        }

        public SdcStylusEnd__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";

        public SdcStylusEnd__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':')
            .Last();

        public override string ToString() => AsString;

        public static bool operator ==(SdcStylusEnd__Ref lhs, SdcStylusEnd__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;

        public static bool operator !=(SdcStylusEnd__Ref lhs, SdcStylusEnd__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcStylusEnd__Ref other) => GuidString == other.GuidString;

        public override bool Equals(object obj)
        {
            if(obj is SdcStylusEnd__Ref other) {
                return Equals(other);
            }

            return false;
        }

        public override int GetHashCode() => GuidString.GetHashCode();
    }
}
