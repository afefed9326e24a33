/*
 * Typed reference to a MetILRoutine, held on the SdcRef base under a "ROUTINE" prefix. A single
 * static Dereferencer serves all instances and must be assigned before DerefAsync, or IsValid on a
 * non-Empty reference, is called.
 */
using System.ComponentModel;
using System.Text.Json.Serialization;
using System.Threading.Tasks;
using cruiser.generated;
using Internal.Schema.V1009.Exceptions;
using Internal.Schema.V1009.MetIL;

#nullable enable

namespace Internal.Schema.V1009
{
    [TypeConverter(typeof(RefTypeConverter<MetILRoutineRef>))]
    public class MetILRoutineRef : SdcRef
    {
        public MetILRoutineRef() : base("ROUTINE", Guid.NewGuid())
        {
        }

        public MetILRoutineRef(Guid value) : base("ROUTINE", value)
        {
        }

        /// <summary>
        /// "r1" becomes "ROUTINE:r1"; text already containing a colon is kept as given.
        /// </summary>
        public MetILRoutineRef(string value)
            : base(value.Contains(":") ? value : "ROUTINE:" + value)
        {
        }

        public MetILRoutineRef(SdcRef value) : base(value)
        {
        }

        public static readonly MetILRoutineRef Empty = new(Guid.Empty.ToString());

        public static Func<MetILRoutineRef, Task<MetILRoutine>> Dereferencer { get; set; }

        public async Task<MetILRoutine> DerefAsync()
        {
            if (Dereferencer == null) {
                throw new DereferencerNotConfiguredException<MetILRoutineRef>();
            }

            return await Dereferencer(this);
        }
        /// <summary>
        /// The Empty check comes first so that reference never reaches the Dereferencer. Other
        /// references are valid only when the Dereferencer returns a non-null routine.
        /// </summary>
        public async Task<bool> IsValid()
        {
            return this != Empty && await DerefAsync() != null;
        }

        public static readonly Type TypeReferredTo = typeof(MetILRoutine);
    }
}
