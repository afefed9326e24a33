using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcStylusDiskEnd__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcStylusDiskEnd__Ref: ISdc__Ref
    {
        public const string Knuckle = "STYLUSDISKEND";
        
        public static SdcStylusDiskEnd__Ref Empty = new SdcStylusDiskEnd__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcStylusDiskEnd);
        
        public static explicit operator SdcStylusDiskEnd__Ref(SdcStylusEnd__Ref source)
        {
            return new SdcStylusDiskEnd__Ref(source.AsString);
        }
        
        public static implicit operator SdcStylusEnd__Ref(SdcStylusDiskEnd__Ref source)
        {
            return new SdcStylusEnd__Ref(source.AsString);
        }
        public static explicit operator SdcStylusDiskEnd__Ref(SdcToolComponentEnd__Ref source)
        {
            return new SdcStylusDiskEnd__Ref(source.AsString);
        }
        
        public static implicit operator SdcToolComponentEnd__Ref(SdcStylusDiskEnd__Ref source)
        {
            return new SdcToolComponentEnd__Ref(source.AsString);
        }
        public static explicit operator SdcStylusDiskEnd__Ref(Sdc__Ref source)
        {
            return new SdcStylusDiskEnd__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcStylusDiskEnd__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }


        public SdcStylusDiskEnd__Ref(string value)
        {
            if(value.Contains(':')) {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}:{value}";
        }

        public SdcStylusDiskEnd__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";

        public SdcStylusDiskEnd__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':')
            .Last();

        public override string ToString() => AsString;

        public static bool operator ==(SdcStylusDiskEnd__Ref lhs, SdcStylusDiskEnd__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;

        public static bool operator !=(SdcStylusDiskEnd__Ref lhs, SdcStylusDiskEnd__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcStylusDiskEnd__Ref other) => GuidString == other.GuidString;

        public override bool Equals(object obj)
        {
            if(obj is SdcStylusDiskEnd__Ref other) {
                return Equals(other);
            }

            return false;
        }

        public override int GetHashCode() => GuidString.GetHashCode();
    }
}
