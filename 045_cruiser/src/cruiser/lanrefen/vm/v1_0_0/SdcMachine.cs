/*
 * A machine hardware part with a kind-of-machine value, motion properties kept in the attribute
 * map, and an _id reference that serves as its Ref.
 */
using cruiser.lanrefen.vm.v1_0_0;
using SdcEnum_KindOfMachine__SdcMachine = BelleZa.SdcSchema.lanrefen.vm.v1_0_0.SdcEnum_KindOfMachine__SdcMachine;
using Newtonsoft.Json;

namespace cruiser.lanrefen.vm.v1_0_0
{
    [JsonObject]
    public class SdcMachine : SdcAbstractHardware, cruiser.generated.IRefable
    {
        [JsonProperty("kindOfMachine")]
        public SdcEnum_KindOfMachine__SdcMachine KindOfMachine;

        [JsonIgnore]
        public Internal.Schema.V1009.MotionProperties MotionProperties { get { return  this.GetAttribute("MotionProperties") as Internal.Schema.V1009.MotionProperties;  }  set  { this.Attributes["MotionProperties"] = value;  } }

        [JsonIgnore]
        new public virtual cruiser.generated.SdcRef Ref { get { return this.SdcMachineRef; } }

        [JsonProperty("_id")]
        public SdcMachineRef SdcMachineRef  { get; set; } = new SdcMachineRef();

        public SdcMachine() : base() { }

        public SdcMachine(SdcMachine source)
        : base(source) {
                KindOfMachine = source.KindOfMachine;
        }

        public override object Clone() { return new SdcMachine(this); }

        protected override string SdcJsonType { get { return "cruiser.lanrefen.vm:Machine-1.0.0"; } }
    }
    
}
