namespace BelleZa.SdcSchema.lanrefen.ws.mr.v2_0_0
{
    #nullable enable
    using Newtonsoft.Json;
    using BelleZa.SdcSchema.lanrefen.ws.mr.v2_0_0;
    using System;
    using System.ComponentModel;
    using System.Linq;

    [TypeConverter(typeof(SdcReferenceTypeConverter<SdcMetrologyReportingWorkspace__Ref>))]
    [JsonConverter(typeof(SdcReferenceJsonConverter))]
    public readonly struct SdcMetrologyReportingWorkspace__Ref:
          generated.ISdc__Ref
    {
        public const string Knuckle = "METROLOGYREPORTINGWORKSPACE";
        public static explicit operator SdcMetrologyReportingWorkspace__Ref(lanrefen.ws.v1_0_0.SdcWorkspace__Ref source) => new SdcMetrologyReportingWorkspace__Ref(source.AsString);
        public static implicit operator lanrefen.ws.v1_0_0.SdcWorkspace__Ref(SdcMetrologyReportingWorkspace__Ref source) => new lanrefen.ws.v1_0_0.SdcWorkspace__Ref(source.AsString);

        public static explicit operator SdcMetrologyReportingWorkspace__Ref(lanrefen.prd.v1_0_0.SdcBusinessEntity__Ref source) => new SdcMetrologyReportingWorkspace__Ref(source.AsString);
        public static implicit operator prd.v1_0_0.SdcBusinessEntity__Ref(SdcMetrologyReportingWorkspace__Ref source) => new prd.v1_0_0.SdcBusinessEntity__Ref(source.AsString);

        public static explicit operator SdcMetrologyReportingWorkspace__Ref(lanrefen.prd.v1_0_0.SdcBusinessEntityAbstract__Ref source) => new SdcMetrologyReportingWorkspace__Ref(source.AsString);
        public static implicit operator prd.v1_0_0.SdcBusinessEntityAbstract__Ref(SdcMetrologyReportingWorkspace__Ref source) => new prd.v1_0_0.SdcBusinessEntityAbstract__Ref(source.AsString);

        public static explicit operator SdcMetrologyReportingWorkspace__Ref(generated.Sdc__Ref source) => new SdcMetrologyReportingWorkspace__Ref(source.AsString);
        public static implicit operator generated.Sdc__Ref(SdcMetrologyReportingWorkspace__Ref source) => new generated.Sdc__Ref(source.AsString);

        public SdcMetrologyReportingWorkspace__Ref(string value)
        {
            if (value.Contains(":"))
                this.AsString = value;
            else
                this.AsString = $"METROLOGYREPORTINGWORKSPACE:{value}";
        }

        public SdcMetrologyReportingWorkspace__Ref(Guid source) : this($"METROLOGYREPORTINGWORKSPACE:{source.ToString()}") { }

        public SdcMetrologyReportingWorkspace__Ref() : this(Guid.NewGuid())
        {
        }

        public string AsString { get; init; }

        [JsonIgnore]
        public Guid AsGuid => Guid.Parse(GuidString);
        public string GuidString => AsString.Split(':').Last();

        public override string ToString() => AsString;

        public static SdcMetrologyReportingWorkspace__Ref Empty = new SdcMetrologyReportingWorkspace__Ref(Guid.Empty);

        public static readonly Type TypeReferredTo = typeof(SdcMetrologyReportingWorkspace);

        public static bool operator ==(SdcMetrologyReportingWorkspace__Ref lhs, SdcMetrologyReportingWorkspace__Ref rhs) => lhs.GuidString == rhs.GuidString;
        public static bool operator !=(SdcMetrologyReportingWorkspace__Ref lhs, SdcMetrologyReportingWorkspace__Ref rhs) => lhs.GuidString != rhs.GuidString;
        public bool Equals(SdcMetrologyReportingWorkspace__Ref other) => GuidString == other.GuidString;
        public override bool Equals(object? obj)
        {
            if (obj is SdcMetrologyReportingWorkspace__Ref other)
                return Equals(other);

            return false;
        }

        public override int GetHashCode()
        {
            return GuidString.GetHashCode();
        }
    }

}
