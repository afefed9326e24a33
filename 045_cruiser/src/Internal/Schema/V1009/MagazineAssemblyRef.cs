/*
 * Typed reference to a MagazineAssembly, held on the SdcAssemblyRef base under a
 * "MAGAZINEASSEMBLY" prefix. All instances resolve through one static Dereferencer delegate. It
 * has to be set before DerefAsync is used or IsValid is asked about a non-Empty reference.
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
    [TypeConverter(typeof(RefTypeConverter<MagazineAssemblyRef>))]
    public class MagazineAssemblyRef : SdcAssemblyRef
    {
        /// <summary>
        /// Built through the string constructor; GUID text contains no colon, so it receives the
        /// MAGAZINEASSEMBLY prefix.
        /// </summary>
        public static readonly MagazineAssemblyRef Empty = new(Guid.Empty.ToString());
        public MagazineAssemblyRef() : base("MAGAZINEASSEMBLY", Guid.NewGuid())
        {
        }

        public MagazineAssemblyRef(Guid value) : base("MAGAZINEASSEMBLY", value)
        {
        }

        public MagazineAssemblyRef(string value)
            : base(value.Contains(":") ? value : "MAGAZINEASSEMBLY:" + value)
        {
        }

        public MagazineAssemblyRef(SdcRef value) : base(value)
        {
        }

        public MagazineAssemblyRef(SdcAssemblyRef reference) : base(reference.AsString)
        {
        }

        public static Func<MagazineAssemblyRef, Task<MagazineAssembly>> Dereferencer { get; set; }

        public async Task<MagazineAssembly> DerefAsync()
        {
            if (Dereferencer == null) {
                throw new DereferencerNotConfiguredException<MagazineAssemblyRef>();
            }

            return await Dereferencer(this);
        }

        public async Task<bool> IsValid()
        {
            // && short-circuits, so Empty yields false without calling the Dereferencer. Any other
            // reference throws DereferencerNotConfiguredException when no Dereferencer is set, and
            // yields false only when the Dereferencer returns null.
            return this != Empty && await DerefAsync() != null;
        }

        public static readonly Type TypeReferredTo = typeof(MagazineAssembly);
    }
}
