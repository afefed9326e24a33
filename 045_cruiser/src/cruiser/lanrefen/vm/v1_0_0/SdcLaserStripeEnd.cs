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
    public partial class SdcLaserStripeEnd : SdcToolComponentEnd, IRefable
    {
        /// <summary>
        /// Serialized as "_id". The initializer gives every new end a fresh random id.
        /// </summary>
        [JsonProperty("_id")]
        public SdcLaserStripeEndRef SdcLaserStripeEndRef { get; set; } = new SdcLaserStripeEndRef();

        /// <summary>
        /// Returns the same object as SdcLaserStripeEndRef, typed as SdcRef for IRefable.
        /// JsonIgnore keeps the id from being written a second time.
        /// </summary>
        [JsonIgnore]
        public virtual SdcRef Ref
        {
            get { return SdcLaserStripeEndRef; }
        }

        /// <summary>
        /// All three vectors start as new instances, so none of them is null on a freshly
        /// constructed end.
        /// </summary>
        [JsonProperty("targetPoint")]
        public SdcVector3 TargetPoint = new SdcVector3();

        [JsonProperty("targetZAxis")]
        public SdcVector3 TargetZAxis = new SdcVector3();

        [JsonProperty("targetXAxis")]
        public SdcVector3 TargetXAxis = new SdcVector3();

        public SdcLaserStripeEnd(){}
        /// <summary>
        /// Deep-clones each vector, so the copy shares none of them with the source. The id is not
        /// assigned here, so the copy keeps the fresh id from the initializer instead of the
        /// source's. A null vector in the source throws NullReferenceException.
        /// </summary>
        public SdcLaserStripeEnd(SdcLaserStripeEnd source)
            : base(source)
        {
            TargetPoint = (SdcVector3)source.TargetPoint.Clone();
            TargetZAxis = (SdcVector3)source.TargetZAxis.Clone();
            TargetXAxis = (SdcVector3)source.TargetXAxis.Clone();
        }

        /// <summary>
        /// Clone runs the copy constructor, so it gets both the vector deep copy and the new id.
        /// </summary>
        public override object Clone()
        {
            return new SdcLaserStripeEnd(this);
        }


        protected override string SdcJsonType
        {
            get { return "cruiser.lanrefen.vm:LaserStripeEnd-1.0.0"; }
        }
    }
}
