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
    /// Each constructor forwards an existing ref or pairs the "STYLUSDISKEND" tag with a Guid
    /// through SdcStylusEndRef.
    /// </summary>
    public class SdcStylusDiskEndRef : SdcStylusEndRef
    {
        
    
        /// <summary>
        /// new hides the inherited Empty, so this field is typed as SdcStylusDiskEndRef.
        /// </summary>
        new public static SdcStylusDiskEndRef Empty = new SdcStylusDiskEndRef(Guid.Empty);
    
        public SdcStylusDiskEndRef(SdcStylusDiskEndRef source)
            : base(source){}
        public SdcStylusDiskEndRef(string source)
            : base(source){}
        /// <summary>
        /// Each call draws a fresh random Guid, so refs created this way do not share an id.
        /// </summary>
        public SdcStylusDiskEndRef()
            : base("STYLUSDISKEND", Guid.NewGuid()){}
        public SdcStylusDiskEndRef(SdcStylusEndRef source)
            : base(source){}
        public SdcStylusDiskEndRef(SdcToolComponentEndRef source)
            : base(source){}
        public SdcStylusDiskEndRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// Fixes the tag to "STYLUSDISKEND" by way of SdcStylusEndRef(string, Guid).
        /// </summary>
        public SdcStylusDiskEndRef(Guid source)
            : base("STYLUSDISKEND", source){}
    }
}
