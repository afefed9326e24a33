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
    /// Base ref for the cylinder, disk and sphere end refs. Their Guid constructors pass their own
    /// tags through the (string, Guid) constructor here.
    /// </summary>
    public class SdcStylusEndRef : SdcToolComponentEndRef
    {
        
    
        /// <summary>
        /// new hides the inherited Empty; this instance carries the "STYLUSEND" tag and is built
        /// once for the type.
        /// </summary>
        new public static SdcStylusEndRef Empty = new SdcStylusEndRef("STYLUSEND", Guid.Empty);
    
        public SdcStylusEndRef(SdcStylusEndRef source)
            : base(source){}
        public SdcStylusEndRef(string source)
            : base(source){}
        /// <summary>
        /// Each call uses a new random Guid with the "STYLUSEND" tag.
        /// </summary>
        public SdcStylusEndRef()
            : base("STYLUSEND", Guid.NewGuid()){}
        /// <summary>
        /// Conversions from wider ref types forward the source unchanged.
        /// </summary>
        public SdcStylusEndRef(SdcToolComponentEndRef source)
            : base(source){}
        public SdcStylusEndRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// Passes the caller's tag through unchanged, which lets subclasses tag a Guid as their own
        /// kind.
        /// </summary>
        public SdcStylusEndRef(string type, Guid source)
            : base(type, source){}
    }
}
