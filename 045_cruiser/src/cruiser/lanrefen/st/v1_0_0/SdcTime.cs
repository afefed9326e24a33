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

namespace cruiser.lanrefen.st.v1_0_0
{
    [JsonObject]
    public partial class SdcTime : SdcSimpleMeasureAbstract
    {
        /// <summary>
        /// The parameterless constructor adds no state of its own, so a new SdcTime holds only what
        /// the SdcSimpleMeasureAbstract base sets up.
        /// </summary>
        public SdcTime(){}
        /// <summary>
        /// SdcTime declares no fields, so the copy holds exactly what the base copy constructor
        /// carries over from the source.
        /// </summary>
        public SdcTime(SdcTime source)
            : base(source)
        {
        }

        /// <summary>
        /// Clone runs the copy constructor, so the result is a new SdcTime rather than a base-class
        /// instance.
        /// </summary>
        public override object Clone()
        {
            return new SdcTime(this);
        }


        /// <summary>
        /// Overrides the base tag, so an SdcTime reports this fixed value instead of the one
        /// defined by SdcSimpleMeasureAbstract.
        /// </summary>
        protected override string SdcJsonType
        {
            get { return "cruiser.lanrefen.st:Time-1.0.0"; }
        }
    }
}
