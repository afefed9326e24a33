namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcQualificationGaugeAssembly
    /// </summary>
    [JsonObject]
    public interface ISdcQualificationGaugeAssembly : ISdcHardwareAssembly, ISdcSerializable, IRefable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcQualificationGaugeAssembly__Ref QualificationGaugeAssemblyRef { get; set; }
        
        /// <summary>
        /// HasMachineAssembly
        /// </summary>
        [JsonProperty("machineAssembly", Required = Required.Always)]
        SdcMachineAssembly__Ref MachineAssembly { get; set; }
        
        /// <summary>
        /// diameter
        /// </summary>
        [JsonProperty("diameter", NullValueHandling = NullValueHandling.Ignore)]
        System.Nullable<double> Diameter { get; set; }
        
        /// <summary>
        /// stemLength
        /// </summary>
        [JsonProperty("stemLength", NullValueHandling = NullValueHandling.Ignore)]
        System.Nullable<double> StemLength { get; set; }
        
        /// <summary>
        /// coneHeight
        /// </summary>
        [JsonProperty("coneHeight", NullValueHandling = NullValueHandling.Ignore)]
        System.Nullable<double> ConeHeight { get; set; }
        
        /// <summary>
        /// coneMajorDiameter
        /// </summary>
        [JsonProperty("coneMajorDiameter", NullValueHandling = NullValueHandling.Ignore)]
        System.Nullable<double> ConeMajorDiameter { get; set; }
        
        /// <summary>
        /// coneMinorDiameter
        /// </summary>
        [JsonProperty("coneMinorDiameter", NullValueHandling = NullValueHandling.Ignore)]
        System.Nullable<double> ConeMinorDiameter { get; set; }
        
        /// <summary>
        /// stemVector
        /// </summary>
        [JsonProperty("stemVector", NullValueHandling = NullValueHandling.Ignore)]
        ISdcVector3 StemVector { get; set; }
    }
}
