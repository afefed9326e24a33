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
    public partial class SdcStylusSphereEnd : SdcStylusEnd, IRefable
    {
        /// <summary>
        /// A plain double that starts at 0; nothing here checks its range or unit.
        /// </summary>
        [JsonProperty("diameter")]
        public double Diameter;

        /// <summary>
        /// Serialized as "_id". The initializer gives each new sphere end a fresh random id.
        /// </summary>
        [JsonProperty("_id")]
        public SdcStylusSphereEndRef SdcStylusSphereEndRef { get; set; } = new SdcStylusSphereEndRef();

        /// <summary>
        /// Returns the same object as SdcStylusSphereEndRef, typed as SdcRef for IRefable;
        /// JsonIgnore keeps it out of the JSON.
        /// </summary>
        [JsonIgnore]
        public virtual SdcRef Ref
        {
            get { return SdcStylusSphereEndRef; }
        }

        public SdcStylusSphereEnd(){}
        /// <summary>
        /// The base constructor deep-clones the shared vectors and only Diameter is copied here.
        /// The id is not assigned, so the copy keeps a new id from the initializer.
        /// </summary>
        public SdcStylusSphereEnd(SdcStylusSphereEnd source)
            : base(source)
        {
            Diameter = source.Diameter;
        }

        /// <summary>
        /// Runs the copy constructor, so the clone has the same geometry but a different id.
        /// </summary>
        public override object Clone()
        {
            return new SdcStylusSphereEnd(this);
        }


        protected override string SdcJsonType
        {
            get { return "cruiser.lanrefen.vm:StylusSphereEnd-1.0.0"; }
        }
    }
}
