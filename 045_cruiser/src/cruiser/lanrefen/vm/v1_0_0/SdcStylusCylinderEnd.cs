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
    public partial class SdcStylusCylinderEnd : SdcStylusEnd, IRefable
    {
        /// <summary>
        /// Both sizes are plain doubles that start at 0; nothing here checks their range or unit.
        /// </summary>
        [JsonProperty("diameter")]
        public double Diameter;
    
        [JsonProperty("length")]
        public double Length;

        /// <summary>
        /// Serialized as "_id". The initializer gives every new cylinder end a fresh random id.
        /// </summary>
        [JsonProperty("_id")]
        public SdcStylusCylinderEndRef SdcStylusCylinderEndRef { get; set; } = new SdcStylusCylinderEndRef();

        /// <summary>
        /// Returns the same object as SdcStylusCylinderEndRef, typed as SdcRef for IRefable.
        /// JsonIgnore stops the id from being serialized twice.
        /// </summary>
        [JsonIgnore]
        public virtual SdcRef Ref
        {
            get { return SdcStylusCylinderEndRef; }
        }

        public SdcStylusCylinderEnd(){}
        /// <summary>
        /// The SdcStylusEnd constructor deep-clones ShapeOffset and ShankDirection; this one copies
        /// the two doubles. The id is not copied, so the copy keeps the fresh one from the
        /// initializer.
        /// </summary>
        public SdcStylusCylinderEnd(SdcStylusCylinderEnd source)
            : base(source)
        {
            Diameter = source.Diameter;
            Length = source.Length;
        }

        /// <summary>
        /// Clone runs the copy constructor, so the result has the same sizes but a new id.
        /// </summary>
        public override object Clone()
        {
            return new SdcStylusCylinderEnd(this);
        }


        protected override string SdcJsonType
        {
            get { return "cruiser.lanrefen.vm:StylusCylinderEnd-1.0.0"; }
        }
    }
}
