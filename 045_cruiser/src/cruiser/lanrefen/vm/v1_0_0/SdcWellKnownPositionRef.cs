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
    /// Each constructor forwards an existing ref or pairs the "WELLKNOWNPOSITION" tag with a Guid
    /// through SdcBusinessEntityRef.
    /// </summary>
    public class SdcWellKnownPositionRef : SdcBusinessEntityRef
    {
        /// <summary>
        /// new hides the base Empty, so callers get an SdcWellKnownPositionRef; the static
        /// initializer builds it once.
        /// </summary>
        new public static SdcWellKnownPositionRef Empty = new SdcWellKnownPositionRef(Guid.Empty);

        public SdcWellKnownPositionRef(SdcWellKnownPositionRef source)
            : base(source){}
        public SdcWellKnownPositionRef(string source)
            : base(source){}
        /// <summary>
        /// A new random Guid per call, so each ref created this way has its own id.
        /// </summary>
        public SdcWellKnownPositionRef()
            : base("WELLKNOWNPOSITION", Guid.NewGuid()){}
        /// <summary>
        /// The conversion constructors pass the source to the base unchanged.
        /// </summary>
        public SdcWellKnownPositionRef(SdcBusinessEntityRef source)
            : base(source){}
        public SdcWellKnownPositionRef(SdcBusinessEntityAbstractRef source)
            : base(source){}
        public SdcWellKnownPositionRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// The tag is always "WELLKNOWNPOSITION"; only the id comes from the caller.
        /// </summary>
        public SdcWellKnownPositionRef(Guid source)
            : base("WELLKNOWNPOSITION", source){}
    }
}
