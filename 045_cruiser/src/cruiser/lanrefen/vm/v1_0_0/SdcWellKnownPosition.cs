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
    public class SdcWellKnownPosition : SdcBusinessEntity
    {
        /// <summary>
        /// Maps names to double positions. It starts empty, so a freshly constructed entity does
        /// not have a null map.
        /// </summary>
        [JsonProperty("jointPositionsByName")]
        public Dictionary<string, double> JointPositionsByName = new Dictionary<string, double>();

        public SdcWellKnownPosition(){}
        /// <summary>
        /// ToDictionary builds a new dictionary; string keys and double values are immutable, so
        /// the two maps can change independently. Keys are already unique, so no duplicate-key
        /// error can arise, but a null map throws ArgumentNullException. The new dictionary uses
        /// the default string comparer.
        /// </summary>
        public SdcWellKnownPosition(SdcWellKnownPosition source)
            : base(source)
        {
            JointPositionsByName = source.JointPositionsByName.ToDictionary(position => position.Key,
                                           position => position.Value);
        }

        /// <summary>
        /// Goes through the copy constructor, so the clone gets its own dictionary.
        /// </summary>
        public override object Clone()
        {
            return new SdcWellKnownPosition(this);
        }


        protected override string SdcJsonType
        {
            get { return "cruiser.lanrefen.vm:WellKnownPosition-1.0.0"; }
        }
    }
}
