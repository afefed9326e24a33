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
using System;
using System.Diagnostics.CodeAnalysis;
using System.Dynamic;

namespace cruiser.lanrefen.vm.v1_0_0
{
    /// <summary>
    /// Each constructor forwards an existing ref or pairs the "STYLUSCYLINDEREND" tag with a Guid
    /// through SdcStylusEndRef.
    /// </summary>
    public class SdcStylusCylinderEndRef : SdcStylusEndRef
    {
        
    
        /// <summary>
        /// new hides SdcStylusEndRef.Empty, so the field has this class's type.
        /// </summary>
        new public static SdcStylusCylinderEndRef Empty = new SdcStylusCylinderEndRef(Guid.Empty);
    
        public SdcStylusCylinderEndRef(SdcStylusCylinderEndRef source)
            : base(source){}
        public SdcStylusCylinderEndRef(string source)
            : base(source){}
        /// <summary>
        /// Draws a new random Guid on each call; each new SdcStylusCylinderEnd gets its id this
        /// way.
        /// </summary>
        public SdcStylusCylinderEndRef()
            : base("STYLUSCYLINDEREND", Guid.NewGuid()){}
        /// <summary>
        /// Conversion constructors hand the source to the base unchanged.
        /// </summary>
        public SdcStylusCylinderEndRef(SdcStylusEndRef source)
            : base(source){}
        public SdcStylusCylinderEndRef(SdcToolComponentEndRef source)
            : base(source){}
        public SdcStylusCylinderEndRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// Reaches SdcStylusEndRef(string, Guid) with the fixed "STYLUSCYLINDEREND" tag.
        /// </summary>
        public SdcStylusCylinderEndRef(Guid source)
            : base("STYLUSCYLINDEREND", source){}
    }
}
