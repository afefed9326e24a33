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
    /// Each constructor forwards an existing ref or pairs the "LASERSTRIPEEND" tag with a Guid,
    /// going through SdcToolComponentEndRef.
    /// </summary>
    public class SdcLaserStripeEndRef : SdcToolComponentEndRef
    {
        
    
        /// <summary>
        /// new hides the inherited Empty, so the field has this class's type; it is built once per
        /// type.
        /// </summary>
        new public static SdcLaserStripeEndRef Empty = new SdcLaserStripeEndRef(Guid.Empty);
    
        public SdcLaserStripeEndRef(SdcLaserStripeEndRef source)
            : base(source){}
        public SdcLaserStripeEndRef(string source)
            : base(source){}
        /// <summary>
        /// Each call draws a new random Guid, which is also how each new SdcLaserStripeEnd gets its
        /// id.
        /// </summary>
        public SdcLaserStripeEndRef()
            : base("LASERSTRIPEEND", Guid.NewGuid()){}
        /// <summary>
        /// Conversions from the wider ref types forward the source unchanged.
        /// </summary>
        public SdcLaserStripeEndRef(SdcToolComponentEndRef source)
            : base(source){}
        public SdcLaserStripeEndRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// Only the id varies; the tag is always "LASERSTRIPEEND".
        /// </summary>
        public SdcLaserStripeEndRef(Guid source)
            : base("LASERSTRIPEEND", source){}
    }
}
