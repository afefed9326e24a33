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
    public abstract partial class SdcStylusEnd : SdcToolComponentEnd
    {
        /// <summary>
        /// Both vectors start as new instances, so neither is null on a freshly constructed end.
        /// </summary>
        [JsonProperty("shapeOffset")]
        public SdcVector3 ShapeOffset = new SdcVector3();

        [JsonProperty("shankDirection")]
        public SdcVector3 ShankDirection = new SdcVector3();

        /// <summary>
        /// Because the class is abstract, this constructor runs only as part of a derived class's
        /// construction.
        /// </summary>
        public SdcStylusEnd(){}
        /// <summary>
        /// Deep-clones both vectors; the cylinder, disk and sphere copy constructors rely on this
        /// for these fields.
        /// </summary>
        public SdcStylusEnd(SdcStylusEnd source)
            : base(source)
        {
            ShapeOffset = (SdcVector3)source.ShapeOffset.Clone();
            ShankDirection = (SdcVector3)source.ShankDirection.Clone();
        }


        /// <summary>
        /// The cylinder, disk and sphere ends override this again with their own tags.
        /// </summary>
        protected override string SdcJsonType
        {
            get { return "cruiser.lanrefen.vm:StylusEnd-1.0.0"; }
        }
    }
}
