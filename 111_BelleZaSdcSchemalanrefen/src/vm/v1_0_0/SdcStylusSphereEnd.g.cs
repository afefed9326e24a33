using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    [JsonObject]
    public class SdcStylusSphereEnd: ISdcStylusSphereEnd
    {
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.vm:StylusSphereEnd-1.0.0";

        [JsonIgnore]
        public const string SdcBareTypeName = "StylusSphereEnd";

        [JsonIgnore]
        public Sdc__Ref Ref => ToolComponentEndRef;
        
        [JsonProperty("_id")]
        public SdcToolComponentEnd__Ref ToolComponentEndRef { get; set; } = SdcToolComponentEnd__Ref.Empty;
        
        #pragma warning disable 0108        
        [JsonProperty("shapeOffset")] [JsonRequired]
        public ISdcVector3 ShapeOffset { get; set; } = new SdcVector3();
        #pragma warning restore 0108        
        
        #pragma warning disable 0108        
        [JsonProperty("shankDirection")] [JsonRequired]
        public ISdcVector3 ShankDirection { get; set; } = new SdcVector3();
        #pragma warning restore 0108        

        public SdcStylusSphereEnd()
        {
        }

        public virtual object Clone() => new SdcStylusSphereEnd
        {
            ToolComponentEndRef = ToolComponentEndRef,
            Diameter = Diameter,
            ShapeOffset = (ISdcVector3) ShapeOffset.Clone(),
            ShankDirection = (ISdcVector3) ShankDirection.Clone(),
        };

        [JsonProperty("diameter")] [JsonRequired]
        public global::System.Double Diameter { get; set; }

        [JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
