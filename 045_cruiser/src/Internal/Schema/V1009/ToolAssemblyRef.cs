/*
 * Typed reference to a ToolAssembly, held on the SdcAssemblyRef base under a "TOOLASSEMBLY"
 * prefix. It can also be built from another assembly reference or a component reference. All
 * instances resolve through one static Dereferencer, which must be set before DerefAsync is called
 * or IsValid is asked about a non-Empty reference.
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
    [TypeConverter(typeof(RefTypeConverter<ToolAssemblyRef>))]
    public class ToolAssemblyRef : SdcAssemblyRef
    {
        public static readonly ToolAssemblyRef Empty = new(Guid.Empty.ToString());
        public ToolAssemblyRef() : base("TOOLASSEMBLY", Guid.NewGuid())
        {
        }

        public ToolAssemblyRef(Guid value) : base("TOOLASSEMBLY", value)
        {
        }

        /// <summary>
        /// "t1" becomes "TOOLASSEMBLY:t1"; any colon leaves the value untouched.
        /// </summary>
        public ToolAssemblyRef(string value)
            : base(value.Contains(":") ? value : "TOOLASSEMBLY:" + value)
        {
        }

        public ToolAssemblyRef(SdcRef value) : base(value)
        {
        }

        public ToolAssemblyRef(SdcAssemblyRef reference) : base(reference.AsString)
        {
        }

        /// <summary>
        /// Takes the component reference's AsString unchanged, skipping the prefix step above.
        /// </summary>
        public ToolAssemblyRef(cruiser.lanrefen.prd.v1_0_0.SdcComponentRef reference) : base(reference.AsString)
        {
        }

        public static Func<ToolAssemblyRef, Task<ToolAssembly>> Dereferencer { get; set; }

        public async Task<ToolAssembly> DerefAsync()
        {
            if (Dereferencer == null) {
                throw new DereferencerNotConfiguredException<ToolAssemblyRef>();
            }

            return await Dereferencer(this);
        }

        /// <summary>
        /// Empty returns false without a lookup. Other references throw when no Dereferencer is
        /// set, and are false only when it returns null.
        /// </summary>
        public async Task<bool> IsValid()
        {
            return this != Empty && await DerefAsync() != null;
        }

        public static readonly Type TypeReferredTo = typeof(ToolAssembly);
    }
}
