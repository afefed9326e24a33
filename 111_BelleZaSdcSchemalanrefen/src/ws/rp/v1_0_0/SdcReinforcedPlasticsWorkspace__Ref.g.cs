namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0
{
    #nullable enable
    using Newtonsoft.Json;
    using BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0;
    using System;
    using System.ComponentModel;
    using System.Linq;

    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcReinforcedPlasticsWorkspace__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcReinforcedPlasticsWorkspace__Ref:
          generated.ISdc__Ref
    {
        public const string Knuckle = "REINFORCEDPLASTICSWORKSPACE";
        public static explicit operator SdcReinforcedPlasticsWorkspace__Ref(lanrefen.ws.v1_0_0.SdcWorkspace__Ref source) => new SdcReinforcedPlasticsWorkspace__Ref(source.AsString);
        public static implicit operator lanrefen.ws.v1_0_0.SdcWorkspace__Ref(SdcReinforcedPlasticsWorkspace__Ref source) => new lanrefen.ws.v1_0_0.SdcWorkspace__Ref(source.AsString);

        public static explicit operator SdcReinforcedPlasticsWorkspace__Ref(lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) => new SdcReinforcedPlasticsWorkspace__Ref(source.AsString);
        public static implicit operator prd.v1_0_0.SdcBusinessEntity__Ref(SdcReinforcedPlasticsWorkspace__Ref source) => new prd.v1_0_0.SdcBusinessEntity__Ref(source.AsString);

        public static explicit operator SdcReinforcedPlasticsWorkspace__Ref(lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new SdcReinforcedPlasticsWorkspace__Ref(source.AsString);
        public static implicit operator prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcReinforcedPlasticsWorkspace__Ref source) => new prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString);

        public static explicit operator SdcReinforcedPlasticsWorkspace__Ref(generated.Sdc__Ref source) => new SdcReinforcedPlasticsWorkspace__Ref(source.AsString);
        public static implicit operator generated.Sdc__Ref(SdcReinforcedPlasticsWorkspace__Ref source) => new generated.Sdc__Ref(source.AsString);

        public SdcReinforcedPlasticsWorkspace__Ref(string value)
        {
            if (value.Contains(":"))
                this.AsString = value;
            else
                this.AsString = $"REINFORCEDPLASTICSWORKSPACE:{value}";
        }

        public SdcReinforcedPlasticsWorkspace__Ref(Guid source) : this($"REINFORCEDPLASTICSWORKSPACE:{source.ToString()}") { }

        public SdcReinforcedPlasticsWorkspace__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);
        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        public static SdcReinforcedPlasticsWorkspace__Ref Empty = new SdcReinforcedPlasticsWorkspace__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcReinforcedPlasticsWorkspace);

        public static bool operator ==(SdcReinforcedPlasticsWorkspace__Ref lhs, SdcReinforcedPlasticsWorkspace__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcReinforcedPlasticsWorkspace__Ref lhs, SdcReinforcedPlasticsWorkspace__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcReinforcedPlasticsWorkspace__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj)
        {
            if (obj is SdcReinforcedPlasticsWorkspace__Ref other)
                return Equals(other);

            return false;
        }

        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
    }

}
