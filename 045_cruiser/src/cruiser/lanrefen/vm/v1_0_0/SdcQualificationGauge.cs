/*
 * A qualification gauge hardware part described by five plain double dimensions, with an _id
 * reference that serves as its Ref.
 */
using cruiser.lanrefen.vm.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.vm.v1_0_0
{
    [JsonObject]
    public class SdcQualificationGauge : SdcAbstractHardware, cruiser.generated.IRefable
    {
        /// <summary>
        /// These properties have no JsonProperty attribute, so Json.NET serializes them under their
        /// C# names, unlike the camel-case names used elsewhere.
        /// </summary>
        public double ConeHeight { get; set; }
        public double ConeMajorDiameter { get; set; }
        public double ConeMinorDiameter { get; set; }
        public double Diameter { get; set; }
        public double StemLength { get; set; }

        [JsonIgnore]
        new public virtual cruiser.generated.SdcRef Ref { get { return this.SdcQualificationGaugeRef; } }

        /// <summary>
        /// The copy constructor leaves this at the initializer's new reference, so a copy has the
        /// same dimensions but a different id.
        /// </summary>
        [JsonProperty("_id")]
        public SdcQualificationGaugeRef SdcQualificationGaugeRef  { get; set; } = new SdcQualificationGaugeRef();

        public SdcQualificationGauge() : base() { }

        /// <summary>
        /// The dimensions are copied, so a copy or Clone has the same values as the source.
        /// </summary>
        public SdcQualificationGauge(SdcQualificationGauge source)
        : base(source) {
            ConeHeight = source.ConeHeight;
            ConeMajorDiameter = source.ConeMajorDiameter;
            ConeMinorDiameter = source.ConeMinorDiameter;
            Diameter = source.Diameter;
            StemLength = source.StemLength;
        }

        public override object Clone() { return new SdcQualificationGauge(this); }

        protected override string SdcJsonType { get { return "cruiser.lanrefen.vm:QualificationGauge-1.0.0"; } }
    }
}
