using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcStylusCylinderEnd__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcStylusCylinderEnd__Ref: ISdc__Ref
    {
        public const string Knuckle = "STYLUSCYLINDEREND";
        
        public static SdcStylusCylinderEnd__Ref Empty = new SdcStylusCylinderEnd__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcStylusCylinderEnd);
        
        public static explicit operator SdcStylusCylinderEnd__Ref(SdcStylusEnd__Ref source)
        {
            return new SdcStylusCylinderEnd__Ref(source.AsString);
        }
        
        public static implicit operator SdcStylusEnd__Ref(SdcStylusCylinderEnd__Ref source)
        {
            return new SdcStylusEnd__Ref(source.AsString);
        }
        public static explicit operator SdcStylusCylinderEnd__Ref(SdcToolComponentEnd__Ref source)
        {
            return new SdcStylusCylinderEnd__Ref(source.AsString);
        }
        
        public static implicit operator SdcToolComponentEnd__Ref(SdcStylusCylinderEnd__Ref source)
        {
            return new SdcToolComponentEnd__Ref(source.AsString);
        }
        public static explicit operator SdcStylusCylinderEnd__Ref(Sdc__Ref source)
        {
            return new SdcStylusCylinderEnd__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcStylusCylinderEnd__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }


        public SdcStylusCylinderEnd__Ref(string value)
        {
            if(value.Contains(':')) {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}:{value}";
        }

        public SdcStylusCylinderEnd__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";

        public SdcStylusCylinderEnd__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':')
            .Last();

        public override string ToString() => AsString;

        public static bool operator ==(SdcStylusCylinderEnd__Ref lhs, SdcStylusCylinderEnd__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;

        public static bool operator !=(SdcStylusCylinderEnd__Ref lhs, SdcStylusCylinderEnd__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcStylusCylinderEnd__Ref other) => GuidString == other.GuidString;

        public override bool Equals(object obj)
        {
            if(obj is SdcStylusCylinderEnd__Ref other) {
                return Equals(other);
            }

            return false;
        }

        public override int GetHashCode() => GuidString.GetHashCode();
    }
}
