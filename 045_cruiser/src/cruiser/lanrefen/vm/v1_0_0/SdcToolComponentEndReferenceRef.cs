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
    /// Each constructor forwards an existing ref or pairs the "TOOLCOMPONENTENDREFERENCE" tag with
    /// a Guid through SdcBusinessEntityRef.
    /// </summary>
    public class SdcToolComponentEndReferenceRef : SdcBusinessEntityRef
    {
        
    
        /// <summary>
        /// new hides the base Empty, so this field is typed as this class; the static initializer
        /// creates it once.
        /// </summary>
        new public static SdcToolComponentEndReferenceRef Empty = new SdcToolComponentEndReferenceRef(Guid.Empty);
    
        public SdcToolComponentEndReferenceRef(SdcToolComponentEndReferenceRef source)
            : base(source){}
        public SdcToolComponentEndReferenceRef(string source)
            : base(source){}
        /// <summary>
        /// Draws a fresh random Guid on each call, so refs created this way get different ids.
        /// </summary>
        public SdcToolComponentEndReferenceRef()
            : base("TOOLCOMPONENTENDREFERENCE", Guid.NewGuid()){}
        /// <summary>
        /// Conversions from the wider ref types pass the source to the base as is; no extra check
        /// happens here.
        /// </summary>
        public SdcToolComponentEndReferenceRef(SdcBusinessEntityRef source)
            : base(source){}
        public SdcToolComponentEndReferenceRef(SdcBusinessEntityAbstractRef source)
            : base(source){}
        public SdcToolComponentEndReferenceRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// Fixes the tag to "TOOLCOMPONENTENDREFERENCE"; the caller supplies only the id.
        /// </summary>
        public SdcToolComponentEndReferenceRef(Guid source)
            : base("TOOLCOMPONENTENDREFERENCE", source){}
    }
}
