namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcQualificationGauge
    /// </summary>
    [JsonObject]
    public interface ISdcQualificationGauge : ISdcAbstractHardware, ISdcSerializable, IRefable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcQualificationGauge__Ref QualificationGaugeRef { get; set; }
        
        /// <summary>
        /// diameter
        /// </summary>
        [JsonProperty("diameter", Required = Required.Always)]
        double Diameter { get; set; }
        
        /// <summary>
        /// stemLength
        /// </summary>
        [JsonProperty("stemLength", Required = Required.Always)]
        double StemLength { get; set; }
        
        /// <summary>
        /// coneHeight
        /// </summary>
        [JsonProperty("coneHeight", Required = Required.Always)]
        double ConeHeight { get; set; }
        
        /// <summary>
        /// coneMajorDiameter
        /// </summary>
        [JsonProperty("coneMajorDiameter", Required = Required.Always)]
        double ConeMajorDiameter { get; set; }
        
        /// <summary>
        /// coneMinorDiameter
        /// </summary>
        [JsonProperty("coneMinorDiameter", Required = Required.Always)]
        double ConeMinorDiameter { get; set; }
        
        /// <summary>
        /// stemVector
        /// </summary>
        [JsonProperty("stemVector", Required = Required.Always)]
        ISdcVector3 StemVector { get; set; }
    }
}
