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
    /// Each constructor forwards an existing ref or pairs the "PARTINSTANCESETTINGS" tag with a
    /// Guid through SdcBusinessEntityRef.
    /// </summary>
    public class SdcPartInstanceSettingsRef : SdcBusinessEntityRef
    {
        
    
        /// <summary>
        /// new hides the base Empty, so this field is typed as this class; the static initializer
        /// creates it once.
        /// </summary>
        new public static SdcPartInstanceSettingsRef Empty = new SdcPartInstanceSettingsRef(Guid.Empty);
    
        public SdcPartInstanceSettingsRef(SdcPartInstanceSettingsRef source)
            : base(source){}
        public SdcPartInstanceSettingsRef(string source)
            : base(source){}
        /// <summary>
        /// A fresh random Guid on each call, so refs created this way get different ids.
        /// </summary>
        public SdcPartInstanceSettingsRef()
            : base("PARTINSTANCESETTINGS", Guid.NewGuid()){}
        /// <summary>
        /// The conversion constructors pass the source to the base as is, with no check added here.
        /// </summary>
        public SdcPartInstanceSettingsRef(SdcBusinessEntityRef source)
            : base(source){}
        public SdcPartInstanceSettingsRef(SdcBusinessEntityAbstractRef source)
            : base(source){}
        public SdcPartInstanceSettingsRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// The tag is fixed to "PARTINSTANCESETTINGS"; the caller supplies only the id.
        /// </summary>
        public SdcPartInstanceSettingsRef(Guid source)
            : base("PARTINSTANCESETTINGS", source){}
    }
}
