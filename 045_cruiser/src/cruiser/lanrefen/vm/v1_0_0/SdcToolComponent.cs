/*
 * A tool component hardware part with a list of ends, a lookup of its mount connector type through
 * the kinematic graph, and an _id reference that serves as its Ref.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using cruiser.lanrefen.vm.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.vm.v1_0_0
{
    [JsonObject]
    public class SdcToolComponent : SdcAbstractHardware, cruiser.generated.IRefable
    {
        [JsonProperty("ends")]
        public List<SdcToolComponentEnd> Ends = new List<SdcToolComponentEnd>();

        public async Task<string> ConnectionType()
        {
            // Returns the ConnectorType of the first mount node met while enumerating the
            // dereferenced graph's nodes, or an empty string when there is none.
            foreach (var entry in (await KinematicGraph.DerefAsync()).Nodes)
            {
                if(entry.Value is cruiser.lanrefen.kg.v1_0_0.SdcMountNode m)
                {
                    return m.ConnectorType;
                }
            }
            return string.Empty;
        }

        /// <summary>
        /// Connections has no JsonIgnore, so it is serialized. The copy constructor does not carry
        /// it over, so a copy starts with an empty list.
        /// </summary>
        public IEnumerable<cruiser.lanrefen.kg.v1_0_0.SdcConnectorNode> Connections { get; set; } = new List<cruiser.lanrefen.kg.v1_0_0.SdcConnectorNode>();

        [JsonIgnore]
        new public virtual cruiser.generated.SdcRef Ref { get { return this.SdcToolComponentRef; } }

        [JsonProperty("_id")]
        public SdcToolComponentRef SdcToolComponentRef  { get; set; } = new SdcToolComponentRef();

        public SdcToolComponent() : base() { }

        public SdcToolComponent(SdcToolComponent source)
        : base(source) {
                Ends = source.Ends.ToList();
        }

        public override object Clone() { return new SdcToolComponent(this); }

        protected override string SdcJsonType { get { return "cruiser.lanrefen.vm:ToolComponent-1.0.0"; } }
    }
}
