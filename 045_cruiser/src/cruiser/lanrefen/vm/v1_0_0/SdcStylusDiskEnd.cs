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
    public partial class SdcStylusDiskEnd : SdcStylusEnd, IRefable
    {
        /// <summary>
        /// Diameter and Thickness are doubles that start at 0; no range or unit check is made here.
        /// </summary>
        [JsonProperty("diameter")]
        public double Diameter;
    
        [JsonProperty("thickness")]
        public double Thickness;

        /// <summary>
        /// Serialized as "_id". The initializer gives each new disk end its own random id.
        /// </summary>
        [JsonProperty("_id")]
        public SdcStylusDiskEndRef SdcStylusDiskEndRef { get; set; } = new SdcStylusDiskEndRef();

        /// <summary>
        /// Returns the same object as SdcStylusDiskEndRef, typed as SdcRef for IRefable; with
        /// JsonIgnore only "_id" carries it.
        /// </summary>
        [JsonIgnore]
        public virtual SdcRef Ref
        {
            get { return SdcStylusDiskEndRef; }
        }

        public SdcStylusDiskEnd(){}
        /// <summary>
        /// The base constructor deep-copies the two shared vectors, and the two doubles are copied
        /// here. The id is left as the initializer set it, so a copy has a different id from its
        /// source.
        /// </summary>
        public SdcStylusDiskEnd(SdcStylusDiskEnd source)
            : base(source)
        {
            Diameter = source.Diameter;
            Thickness = source.Thickness;
        }

        /// <summary>
        /// Runs the copy constructor, so the clone has the source's sizes and a new id.
        /// </summary>
        public override object Clone()
        {
            return new SdcStylusDiskEnd(this);
        }


        protected override string SdcJsonType
        {
            get { return "cruiser.lanrefen.vm:StylusDiskEnd-1.0.0"; }
        }
    }
}
