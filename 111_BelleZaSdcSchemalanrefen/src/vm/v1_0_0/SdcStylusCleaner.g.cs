using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcStylusCleaner__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcStylusCleaner__Ref: ISdc__Ref
    {
        public const string Knuckle = "STYLUSCLEANER";
        
        public static SdcStylusCleaner__Ref Empty = new SdcStylusCleaner__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcStylusCleaner);
        
        public static explicit operator SdcStylusCleaner__Ref(SdcAbstractHardware__Ref source)
        {
            return new SdcStylusCleaner__Ref(source.AsString);
        }
        
        public static implicit operator SdcAbstractHardware__Ref(SdcStylusCleaner__Ref source)
        {
            return new SdcAbstractHardware__Ref(source.AsString);
        }
        public static explicit operator SdcStylusCleaner__Ref(SdcPart__Ref source)
        {
            return new SdcStylusCleaner__Ref(source.AsString);
        }
        
        public static implicit operator SdcPart__Ref(SdcStylusCleaner__Ref source)
        {
            return new SdcPart__Ref(source.AsString);
        }
        public static explicit operator SdcStylusCleaner__Ref(SdcComponent__Ref source)
        {
            return new SdcStylusCleaner__Ref(source.AsString);
        }
        
        public static implicit operator SdcComponent__Ref(SdcStylusCleaner__Ref source)
        {
            return new SdcComponent__Ref(source.AsString);
        }
        public static explicit operator SdcStylusCleaner__Ref(SdcHasPorts__Ref source)
        {
            return new SdcStylusCleaner__Ref(source.AsString);
        }
        
        public static implicit operator SdcHasPorts__Ref(SdcStylusCleaner__Ref source)
        {
            return new SdcHasPorts__Ref(source.AsString);
        }
        public static explicit operator SdcStylusCleaner__Ref(Sdc__Ref source)
        {
            return new SdcStylusCleaner__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcStylusCleaner__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }


        public SdcStylusCleaner__Ref(string value)
        {
            if(value.Contains(':')) {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}:{value}";
        }

        public SdcStylusCleaner__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";

        public SdcStylusCleaner__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':')
            .Last();

        public override string ToString() => AsString;

        public static bool operator ==(SdcStylusCleaner__Ref lhs, SdcStylusCleaner__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;

        public static bool operator !=(SdcStylusCleaner__Ref lhs, SdcStylusCleaner__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcStylusCleaner__Ref other) => GuidString == other.GuidString;

        public override bool Equals(object obj)
        {
            if(obj is SdcStylusCleaner__Ref other) {
                return Equals(other);
            }

            return false;
        }

        public override int GetHashCode() => GuidString.GetHashCode();
    }
}
