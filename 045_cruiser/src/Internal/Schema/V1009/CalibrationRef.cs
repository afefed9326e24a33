/*
 * Typed reference to a Calibration, held by the SdcRef base under a "CALIBRATION" prefix. Callers
 * resolve it through a static Dereferencer delegate that every instance shares. The delegate must
 * be assigned before DerefAsync, or IsValid on a non-Empty reference, is called.
 */
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;
using System.Text.Json.Serialization;
using System.Threading.Tasks;
using cruiser.generated;
using cruiser.lanrefen.prd.v1_0_0;
using cruiser.lanrefen.vm.v1_0_0;
using Internal.Schema.V1009.Exceptions;

#nullable enable

namespace Internal.Schema.V1009
{
    [TypeConverter(typeof(RefTypeConverter<CalibrationRef>))]
    public class CalibrationRef : SdcRef
    {
        public CalibrationRef() : base("CALIBRATION", Guid.NewGuid())
        {
        }

        public CalibrationRef(Guid value) : base("CALIBRATION", value)
        {
        }

        /// <summary>
        /// A value containing any colon passes through unchanged, so "c1" becomes "CALIBRATION:c1"
        /// but "X:c1" keeps its own prefix. A null string throws NullReferenceException at
        /// Contains.
        /// </summary>
        public CalibrationRef(string value)
            : base(value.Contains(":") ? value : "CALIBRATION:" + value)
        {
        }

        public CalibrationRef(SdcRef value) : base(value)
        {
        }

        public static readonly CalibrationRef Empty = new(Guid.Empty.ToString());

        public static Func<CalibrationRef, Task<Calibration>>? Dereferencer { get; set; }

        public async Task<Calibration?> DerefAsync()
        {
            if (Dereferencer == null) {
                throw new DereferencerNotConfiguredException<CalibrationRef>();
            }

            return await Dereferencer(this);
        }

        public async Task<bool> IsValid()
        {
            // && short-circuits, so a reference equal to Empty returns false without invoking the
            // Dereferencer.
            return this != Empty && await DerefAsync() != null;
        }

        public static readonly Type TypeReferredTo = typeof(Calibration);
    }
}
