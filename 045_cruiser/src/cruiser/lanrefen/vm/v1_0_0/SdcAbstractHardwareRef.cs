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
    /// Base ref for the machine, magazine, qualification gauge and fixture refs below. Those
    /// classes reach the (string, Guid) constructor through their Guid constructors, each passing
    /// its own type tag.
    /// </summary>
    public class SdcAbstractHardwareRef : SdcPartRef
    {
        
    
        /// <summary>
        /// new hides the inherited Empty, so this field is typed as SdcAbstractHardwareRef; the
        /// static initializer builds it once for the type.
        /// </summary>
        new public static SdcAbstractHardwareRef Empty = new SdcAbstractHardwareRef("ABSTRACTHARDWARE", Guid.Empty);
    
        public SdcAbstractHardwareRef(SdcAbstractHardwareRef source)
            : base(source){}
        public SdcAbstractHardwareRef(string source)
            : base(source){}
        /// <summary>
        /// Each call draws a new random Guid, so two refs made this way get different ids.
        /// </summary>
        public SdcAbstractHardwareRef()
            : base("ABSTRACTHARDWARE", Guid.NewGuid()){}
        public SdcAbstractHardwareRef(SdcPartRef source)
            : base(source){}
        public SdcAbstractHardwareRef(SdcComponentRef source)
            : base(source){}
        /// <summary>
        /// The conversion constructors forward the source to the base unchanged and add no check of
        /// their own.
        /// </summary>
        public SdcAbstractHardwareRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// Passes the caller's tag through unchanged, which lets subclasses such as SdcMachineRef
        /// put their own tag on a Guid.
        /// </summary>
        public SdcAbstractHardwareRef(string type, Guid source)
            : base(type, source){}
    }
}
