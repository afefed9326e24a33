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
    public partial class SdcAccessibleVolume : SdcBusinessEntity
    {
        /// <summary>
        /// Starts as a new box, so a freshly constructed entity does not have a null Volume.
        /// </summary>
        [JsonProperty("volume")]
        public SdcBox Volume = new SdcBox();

        public SdcAccessibleVolume(){}
        /// <summary>
        /// Deep-copies the box through its Clone, so edits to the copy's volume do not reach the
        /// source. source.Volume must be non-null; a null one, for example from JSON with "volume":
        /// null, throws NullReferenceException here.
        /// </summary>
        public SdcAccessibleVolume(SdcAccessibleVolume source)
            : base(source)
        {
            Volume = (SdcBox)source.Volume.Clone();
        }

        /// <summary>
        /// Runs the copy constructor, so the clone gets its own box rather than sharing one.
        /// </summary>
        public override object Clone()
        {
            return new SdcAccessibleVolume(this);
        }


        protected override string SdcJsonType
        {
            get { return "cruiser.lanrefen.vm:AccessibleVolume-1.0.0"; }
        }
    }
}
