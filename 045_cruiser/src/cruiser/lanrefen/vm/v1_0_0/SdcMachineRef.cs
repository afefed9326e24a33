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
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Dynamic;
using System.Threading.Tasks;

namespace cruiser.lanrefen.vm.v1_0_0
{
    /// <summary>
    /// Makes TypeDescriptor-based conversions of SdcMachineRef go through RefTypeConverter for this
    /// type.
    /// </summary>
    [TypeConverter(typeof(RefTypeConverter<SdcMachineRef>))]
    public class SdcMachineRef : SdcAbstractHardwareRef
    {
        /// <summary>
        /// Static, so one lookup function serves every SdcMachineRef instance, and it must be set
        /// before DerefAsync or IsValid is called. The getter is private: outside code can set the
        /// function but cannot read it back.
        /// </summary>
        public static Func<SdcMachineRef, Task<SdcMachine>> Dereferencer { private get; set; }

        /// <summary>
        /// Hands this ref to the configured function and returns whatever machine it yields, which
        /// may be null.
        /// </summary>
        public async Task<SdcMachine> DerefAsync()
        {
            // With no function configured there is no way to resolve the ref, so this throws
            // instead of returning null.
            if (Dereferencer == null)
                throw new DereferencerNotConfiguredException<SdcMachineRef>();

            return await Dereferencer(this);
        }

        /// <summary>
        /// Returns true only when the lookup completes with a non-null machine. A missing
        /// Dereferencer is rethrown so callers can tell it apart from a ref that does not resolve.
        /// </summary>
        public async Task<bool> IsValid()
        {
            try
            {
                return await DerefAsync() != null;
            }
            catch (DereferencerNotConfiguredException<SdcMachineRef>)
            {
                // throw; keeps the original stack trace. Without this clause, the general catch
                // below would turn the configuration exception into false.
                throw;
            }
            catch (Exception e)
            {
                // Catches anything the lookup throws, including the NullReferenceException raised
                // when the function returns a null Task, and reports it as an invalid ref.
                return false;
            }
        }
        public SdcMachineRef(SdcMachineRef source)
            : base(source){}
        public SdcMachineRef(string source)
            : base(source){}
        /// <summary>
        /// A fresh random Guid per call, tagged "MACHINE".
        /// </summary>
        public SdcMachineRef()
            : base("MACHINE", Guid.NewGuid()){}
        public SdcMachineRef(SdcAbstractHardwareRef source)
            : base(source){}
        public SdcMachineRef(SdcPartRef source)
            : base(source){}
        public SdcMachineRef(SdcComponentRef source)
            : base(source){}
        public SdcMachineRef(SdcRef source)
            : base(source){}
        /// <summary>
        /// Reaches SdcAbstractHardwareRef(string, Guid) with the "MACHINE" tag, so only the id
        /// comes from the caller.
        /// </summary>
        public SdcMachineRef(Guid source)
            : base("MACHINE", source){}
    
        /// <summary>
        /// new hides SdcAbstractHardwareRef.Empty, so this field is typed SdcMachineRef.
        /// </summary>
        new public static SdcMachineRef Empty = new SdcMachineRef(Guid.Empty);
    }
}
