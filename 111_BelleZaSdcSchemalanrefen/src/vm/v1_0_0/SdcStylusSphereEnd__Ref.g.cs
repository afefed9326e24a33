using System;
using System.ComponentModel;
using System.Linq;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.vm.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcStylusSphereEnd__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcStylusSphereEnd__Ref: ISdc__Ref
    {
        public const string Knuckle = "STYLUSSPHEREEND";
        
        public static SdcStylusSphereEnd__Ref Empty = new SdcStylusSphereEnd__Ref(Guid.Empty);
        public static readonly Type TypeReferredTo = typeof(SdcStylusSphereEnd);
        
        public static explicit operator SdcStylusSphereEnd__Ref(SdcStylusEnd__Ref source)
        {
            return new SdcStylusSphereEnd__Ref(source.AsString);
        }
        
        public static implicit operator SdcStylusEnd__Ref(SdcStylusSphereEnd__Ref source)
        {
            return new SdcStylusEnd__Ref(source.AsString);
        }
        public static explicit operator SdcStylusSphereEnd__Ref(SdcToolComponentEnd__Ref source)
        {
            return new SdcStylusSphereEnd__Ref(source.AsString);
        }
        
        public static implicit operator SdcToolComponentEnd__Ref(SdcStylusSphereEnd__Ref source)
        {
            return new SdcToolComponentEnd__Ref(source.AsString);
        }
        public static explicit operator SdcStylusSphereEnd__Ref(Sdc__Ref source)
        {
            return new SdcStylusSphereEnd__Ref(source.AsString);
        }
        
        public static implicit operator Sdc__Ref(SdcStylusSphereEnd__Ref source)
        {
            return new Sdc__Ref(source.AsString);
        }


        public SdcStylusSphereEnd__Ref(string value)
        {
            if(value.Contains(':')) {
                AsString = value;
                return;
            }

            AsString = $"{Knuckle}:{value}";
        }

        public SdcStylusSphereEnd__Ref(Guid source) => AsString = $"{Knuckle}:{source.ToString()}";

        public SdcStylusSphereEnd__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);

        public string GuidString => AsString.Split(':')
            .Last();

        public override string ToString() => AsString;

        public static bool operator ==(SdcStylusSphereEnd__Ref lhs, SdcStylusSphereEnd__Ref rhs) =>
            lhs.GuidString == rhs.GuidString;

        public static bool operator !=(SdcStylusSphereEnd__Ref lhs, SdcStylusSphereEnd__Ref rhs) =>
            lhs.GuidString != rhs.GuidString;

        public bool Equals(SdcStylusSphereEnd__Ref other) => GuidString == other.GuidString;

        public override bool Equals(object obj)
        {
            if(obj is SdcStylusSphereEnd__Ref other) {
                return Equals(other);
            }

            return false;
        }

        public override int GetHashCode() => GuidString.GetHashCode();
    }
}
