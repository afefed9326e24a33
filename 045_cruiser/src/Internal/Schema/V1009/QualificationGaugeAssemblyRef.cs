/*
 * Typed reference to a QualificationGaugeAssembly, held on the SdcAssemblyRef base under a
 * "QUALIFICATIONGAUGEASSEMBLY" prefix. Besides GUID and string forms, it can be built from another
 * assembly reference or a component reference. Resolution uses a static Dereferencer shared by all
 * instances, which must be assigned before DerefAsync is called.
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
    [TypeConverter(typeof(RefTypeConverter<QualificationGaugeAssemblyRef>))]
    public class QualificationGaugeAssemblyRef : SdcAssemblyRef
    {
        public static readonly QualificationGaugeAssemblyRef Empty = new(Guid.Empty.ToString());
        public QualificationGaugeAssemblyRef() : base("QUALIFICATIONGAUGEASSEMBLY", Guid.NewGuid())
        {
        }

        public QualificationGaugeAssemblyRef(Guid value) : base("QUALIFICATIONGAUGEASSEMBLY", value)
        {
        }

        /// <summary>
        /// "q1" becomes "QUALIFICATIONGAUGEASSEMBLY:q1"; any colon means the text is passed
        /// unchanged.
        /// </summary>
        public QualificationGaugeAssemblyRef(string value)
            : base(value.Contains(":") ? value : "QUALIFICATIONGAUGEASSEMBLY:" + value)
        {
        }

        public QualificationGaugeAssemblyRef(SdcRef value) : base(value)
        {
        }

        /// <summary>
        /// Copies the other reference's AsString directly to the base, so no prefix is added here.
        /// </summary>
        public QualificationGaugeAssemblyRef(SdcAssemblyRef reference) : base(reference.AsString)
        {
        }

        /// <summary>
        /// Accepts a component reference the same way, taking its AsString as is.
        /// </summary>
        public QualificationGaugeAssemblyRef(cruiser.lanrefen.prd.v1_0_0.SdcComponentRef reference) : base(reference.AsString)
        {
        }

        public static Func<QualificationGaugeAssemblyRef, Task<QualificationGaugeAssembly>> Dereferencer { get; set; }

        public async Task<QualificationGaugeAssembly> DerefAsync()
        {
            if (Dereferencer == null) {
                throw new DereferencerNotConfiguredException<QualificationGaugeAssemblyRef>();
            }

            return await Dereferencer(this);
        }

        /// <summary>
        /// Empty returns false without calling the Dereferencer. Otherwise a missing Dereferencer
        /// throws DereferencerNotConfiguredException, and a null result gives false.
        /// </summary>
        public async Task<bool> IsValid()
        {
            return this != Empty && await DerefAsync() != null;
        }

        public static readonly Type TypeReferredTo = typeof(QualificationGaugeAssembly);
    }
}
