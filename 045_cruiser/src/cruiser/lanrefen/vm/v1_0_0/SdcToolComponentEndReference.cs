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
using System.Diagnostics.CodeAnalysis;
using System.Dynamic;

namespace cruiser.lanrefen.vm.v1_0_0
{
    [JsonObject]
    public partial class SdcToolComponentEndReference : SdcBusinessEntity
    {
        /// <summary>
        /// Starts as a new SdcToolComponentEndRef with a random id, so a freshly constructed entity
        /// does not hold a null reference.
        /// </summary>
        [JsonProperty("reference")]
        public SdcToolComponentEndRef Reference = new SdcToolComponentEndRef();

        public SdcToolComponentEndReference(){}
        /// <summary>
        /// The copy is shallow for this field.
        /// </summary>
        public SdcToolComponentEndReference(SdcToolComponentEndReference source)
            : base(source)
        {
            // Assigns the same ref object rather than a copy, so the source and the copy both
            // point at one SdcToolComponentEndRef instance.
            Reference = source.Reference;
        }

        /// <summary>
        /// Clone runs the copy constructor, so the clone shares the Reference object with this
        /// entity.
        /// </summary>
        public override object Clone()
        {
            return new SdcToolComponentEndReference(this);
        }


        protected override string SdcJsonType
        {
            get { return "cruiser.lanrefen.vm:ToolComponentEndReference-1.0.0"; }
        }
    }
}
