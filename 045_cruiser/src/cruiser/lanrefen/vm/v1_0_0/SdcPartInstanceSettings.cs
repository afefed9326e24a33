// N.B. This code is auto-generated; do not hand edit
#pragma warning disable 0105
using cruiser.generated;
using cruiser.lanrefen.mg.v1_0_0;
using cruiser.lanrefen.mt.v1_0_0;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.rt.v1_0_0;
using cruiser.lanrefen.st.v1_0_0;
using Internal.Schema.V1009.Exceptions;
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Dynamic;
using System.Linq;

namespace cruiser.lanrefen.vm.v1_0_0
{
    [JsonObject]
    public partial class SdcPartInstanceSettings : SdcBusinessEntity
    {
        /// <summary>
        /// String keys mapped to string values. It starts empty, so a freshly constructed entity
        /// does not have a null map.
        /// </summary>
        [JsonProperty("settings")]
        public Dictionary<string, string> Settings = new Dictionary<string, string>();

        public SdcPartInstanceSettings(){}
        /// <summary>
        /// ToDictionary builds a new dictionary, and strings are immutable, so the copy and the
        /// source can change independently. The source keys are already unique, so no duplicate-key
        /// error can occur. A null Settings throws ArgumentNullException. The new dictionary uses
        /// the default string comparer.
        /// </summary>
        public SdcPartInstanceSettings(SdcPartInstanceSettings source)
            : base(source)
        {
            Settings = source.Settings.ToDictionary(entry => entry.Key,
                                           entry => entry.Value);
        }

        /// <summary>
        /// Clone runs the copy constructor, so the clone gets its own dictionary.
        /// </summary>
        public override object Clone()
        {
            return new SdcPartInstanceSettings(this);
        }


        protected override string SdcJsonType
        {
            get { return "cruiser.lanrefen.vm:PartInstanceSettings-1.0.0"; }
        }
    }
}
