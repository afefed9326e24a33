namespace BelleZa.SdcSchema.lanrefen.ws.mr.v2_0_0
{
    using Newtonsoft.Json;
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen.ws.mr.v1_1_0;
    using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
    using System.Linq;


    [JsonObject]
    public class SdcPartSamples :
          ISdcPartSamples


    {
        [JsonIgnore]
        public const string SdcStaticJsonType = @"lanrefen.ws.mr:PartSamples-2.0.0";
        
        [JsonIgnore]
        public const string SdcBareTypeName = @"PartSamples";

        [JsonProperty("samples", Required=Required.Default)]
        public Dictionary<string, ISdcSample> Samples { get; set; } = new Dictionary<string, ISdcSample>();

        [JsonProperty("name", Required=Required.Always)]
        public string Name { get; set; } = "";


        public SdcPartSamples()
        {
        }

        public virtual object Clone()
        {
            return new SdcPartSamples {
                Samples = Samples.ToDictionary((entry) => entry.Key, (entry) => entry.Value)
                , Name = Name
            };
        }

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;


    }
}
