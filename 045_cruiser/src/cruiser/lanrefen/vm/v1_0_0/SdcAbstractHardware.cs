/*
 * Abstract base for hardware parts. It adds references to a collision graph and a kinematic graph,
 * plus typed views onto two entries of the inherited attribute lookup. Magazines and tool
 * components dereference the kinematic graph through these references.
 */
using cruiser.lanrefen.cg.v1_0_0;
using cruiser.lanrefen.kg.v1_0_0;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.ws.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.vm.v1_0_0
{
    [JsonObject]
    public abstract class SdcAbstractHardware : SdcPart
    {
        [JsonIgnore]
        public SdcAuthoringInformation? SdcAuthoringInformation  { get { return this.GetAttribute("AuthoringInformation_1_0_0") as SdcAuthoringInformation;  }  }

        [JsonIgnore]
        public SdcProductInformation? SdcProductInformation  { get { return this.GetAttribute("ProductInformation_1_0_0") as SdcProductInformation;  }  }
        
        [JsonProperty("collisionGraph")]
        public SdcCollisionGraphRef CollisionGraph = new SdcCollisionGraphRef();

        [JsonProperty("kinematicGraph")]
        public SdcKinematicGraphRef KinematicGraph = new SdcKinematicGraphRef();

        public SdcAbstractHardware() : base() { }

        public SdcAbstractHardware(SdcAbstractHardware source)
        : base(source) {
                // The graph reference objects are shared with the source rather than copied.
                CollisionGraph = source.CollisionGraph;
                KinematicGraph = source.KinematicGraph;
        }

        protected override string SdcJsonType { get { return "cruiser.lanrefen.vm:AbstractHardware-1.0.0"; } }
    }
}
