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
    /// Each constructor forwards an existing ref or pairs the "STYLUSSPHEREEND" tag with a Guid
    /// through SdcStylusEndRef.
    /// </summary>
    public class SdcStylusSphereEndRef : SdcStylusEndRef
    {
        
    
        /// <summary>
        /// new hides SdcStylusEndRef.Empty, so the field has this class's type.
        /// </summary>
        new public static SdcStylusSphereEndRef Empty = new SdcStylusSphereEndRef(Guid.Empty);
    
        public SdcStylusSphereEndRef(SdcStylusSphereEndRef source)
            : base(source){}
        public SdcStylusSphereEndRef(string source)
            : base(source){}
        /// <summary>
        /// A new random Guid per call, so each ref created this way gets its own id.
        /// </summary>
        public SdcStylusSphereEndRef()
            : base("STYLUSSPHEREEND", Guid.NewGuid()){}
        public SdcStylusSphereEndRef(SdcStylusEndRef source)
            : base(source){}
        public SdcStylusSphereEndRef(SdcToolComponentEndRef source)
            : base(source){}
        public SdcStylusSphereEndRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// Reaches SdcStylusEndRef(string, Guid) with the "STYLUSSPHEREEND" tag; only the id is
        /// supplied by the caller.
        /// </summary>
        public SdcStylusSphereEndRef(Guid source)
            : base("STYLUSSPHEREEND", source){}
    }
}
