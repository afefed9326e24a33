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
    /// Each constructor either forwards an existing ref to SdcBusinessEntityRef or pairs the
    /// "ACCESSIBLEVOLUME" tag with a Guid.
    /// </summary>
    public class SdcAccessibleVolumeRef : SdcBusinessEntityRef
    {
        
    
        /// <summary>
        /// new hides the base Empty, so callers get this type; the static initializer creates it
        /// once.
        /// </summary>
        new public static SdcAccessibleVolumeRef Empty = new SdcAccessibleVolumeRef(Guid.Empty);
    
        public SdcAccessibleVolumeRef(SdcAccessibleVolumeRef source)
            : base(source){}
        public SdcAccessibleVolumeRef(string source)
            : base(source){}
        /// <summary>
        /// Draws a fresh random Guid on each call, so every ref created this way has its own id.
        /// </summary>
        public SdcAccessibleVolumeRef()
            : base("ACCESSIBLEVOLUME", Guid.NewGuid()){}
        /// <summary>
        /// Conversions from the wider ref types pass the source to the base as is; this class adds
        /// no type check.
        /// </summary>
        public SdcAccessibleVolumeRef(SdcBusinessEntityRef source)
            : base(source){}
        public SdcAccessibleVolumeRef(SdcBusinessEntityAbstractRef source)
            : base(source){}
        public SdcAccessibleVolumeRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// Fixes the tag to "ACCESSIBLEVOLUME", so only the id comes from the caller.
        /// </summary>
        public SdcAccessibleVolumeRef(Guid source)
            : base("ACCESSIBLEVOLUME", source){}
    }
}
