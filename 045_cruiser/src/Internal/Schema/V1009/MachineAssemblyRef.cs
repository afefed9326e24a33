/*
 * Typed reference to a MachineAssembly, held on the SdcAssemblyRef base under a "MACHINEASSEMBLY"
 * prefix. Resolution goes through the static Dereferencer, which all instances share. It must be
 * assigned before DerefAsync, or IsValid on a non-Empty reference, is called; otherwise
 * DereferencerNotConfiguredException is thrown.
 */
using System.ComponentModel;
using System.Text.Json.Serialization;
using System.Threading.Tasks;
using cruiser.generated;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.vm.v1_0_0;
using Internal.Schema.V1009.Exceptions;
using Internal.Schema.V1009.MetIL;
using Internal.Schema.V1009.MetIL.Instructions;

#nullable enable

namespace Internal.Schema.V1009
{
    [TypeConverter(typeof(RefTypeConverter<MachineAssemblyRef>))]
    public class MachineAssemblyRef : SdcAssemblyRef
    {
        public static readonly MachineAssemblyRef Empty = new(Guid.Empty.ToString());
        public MachineAssemblyRef() : base("MACHINEASSEMBLY", Guid.NewGuid())
        {
        }

        public MachineAssemblyRef(Guid value) : base("MACHINEASSEMBLY", value)
        {
        }

        /// <summary>
        /// Any colon marks the text as already prefixed, so "m1" becomes "MACHINEASSEMBLY:m1" while
        /// "TOOLASSEMBLY:m1" is kept as is.
        /// </summary>
        public MachineAssemblyRef(string value)
            : base(value.Contains(":") ? value : "MACHINEASSEMBLY:" + value)
        {
        }

        public MachineAssemblyRef(SdcRef value) : base(value)
        {
        }

        /// <summary>
        /// Passes the other reference's AsString straight to the base, bypassing the prefixing done
        /// by the string constructor above.
        /// </summary>
        public MachineAssemblyRef(SdcAssemblyRef reference) : base(reference.AsString)
        {
        }

        public static Func<MachineAssemblyRef, Task<MachineAssembly>> Dereferencer { get; set; }

        public async Task<MachineAssembly> DerefAsync()
        {
            if (Dereferencer == null) {
                throw new DereferencerNotConfiguredException<MachineAssemblyRef>();
            }

            return await Dereferencer(this);
        }

        public async Task<bool> IsValid()
        {
            return this != Empty && await DerefAsync() != null;
        }

        public static readonly Type TypeReferredTo = typeof(MachineAssembly);
    }
}
