/*
 * A magazine hardware part with a garage count. It can list the connector types found in its
 * kinematic graph and build a key string for each garage's contents.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using cruiser.lanrefen.kg.v1_0_0;
using cruiser.lanrefen.vm.v1_0_0;
using Newtonsoft.Json;

namespace cruiser.lanrefen.vm.v1_0_0
{
    [JsonObject]
    public class SdcMagazine : SdcAbstractHardware, cruiser.generated.IRefable
    {
        [JsonProperty("garageCount")]
        public short GarageCount;

        public async Task<IEnumerable<string>> ConnectionTypes()
        {
            List<string> types = new List<string>();
            // Dereferences the kinematic graph and collects the ConnectorType of each connector
            // node, in node enumeration order. Duplicates are kept, and a graph without connector
            // nodes yields an empty list.
            foreach (var entry in (await KinematicGraph.DerefAsync()).Nodes)
            {
                if(entry.Value is cruiser.lanrefen.kg.v1_0_0.SdcConnectorNode c)
                {
                    types.Add(c.ConnectorType);
                }
            }
            return types ;
        }

        [JsonIgnore]
        new public virtual cruiser.generated.SdcRef Ref { get { return this.SdcMagazineRef; } }

        [JsonProperty("_id")]
        public SdcMagazineRef SdcMagazineRef  { get; set; } = new SdcMagazineRef();
        
        [JsonIgnore]
        private static string GarageKeyTemplate { get { return "Garage_{0}_Contents"; } }

        /// <summary>
        /// For example, garage 3 gives Garage_3_Contents; the uint parameter keeps the number
        /// non-negative.
        /// </summary>
        public static string GetGarageKey(uint garage)
        {
            return string.Format(GarageKeyTemplate, garage);
        }

        public SdcMagazine() : base() { }

        public SdcMagazine(SdcMagazine source)
        : base(source) {
                GarageCount = source.GarageCount;
        }

        public override object Clone() { return new SdcMagazine(this); }

        protected override string SdcJsonType { get { return "cruiser.lanrefen.vm:Magazine-1.0.0"; } }
    }
}
