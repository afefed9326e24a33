/*
 * Typed reference to a MetILInstruction, held on the SdcRef base under an "INSTRUCTION" prefix.
 * MetILInstruction creates one through the Guid constructor for each new instruction. Lookups go
 * through a static Dereferencer that every instance shares, and it must be set before DerefAsync
 * runs.
 */
using System.ComponentModel;
using System.Text.Json.Serialization;
using System.Threading.Tasks;
using cruiser.generated;
using Internal.Schema.V1009.Exceptions;
using Internal.Schema.V1009.MetIL;
using Internal.Schema.V1009.MetIL.Instructions;

#nullable enable

namespace Internal.Schema.V1009
{
    [TypeConverter(typeof(RefTypeConverter<MetILInstructionRef>))]
    public class MetILInstructionRef : SdcRef
    {
        public MetILInstructionRef() : base("INSTRUCTION", Guid.NewGuid())
        {
        }

        public MetILInstructionRef(Guid value) : base("INSTRUCTION", value)
        {
        }

        /// <summary>
        /// A value with no colon gains the prefix, so "i7" becomes "INSTRUCTION:i7". Any colon
        /// leaves the text unchanged.
        /// </summary>
        public MetILInstructionRef(string value)
            : base(value.Contains(":") ? value : "INSTRUCTION:" + value)
        {
        }

        public MetILInstructionRef(SdcRef value) : base(value)
        {
        }

        public static readonly MetILInstructionRef Empty = new(Guid.Empty.ToString());

        public static Func<MetILInstructionRef, Task<MetILInstruction>> Dereferencer { get; set; }

        public async Task<MetILInstruction> DerefAsync()
        {
            if (Dereferencer == null) {
                throw new DereferencerNotConfiguredException<MetILInstructionRef>();
            }

            return await Dereferencer(this);
        }

        /// <summary>
        /// Empty short-circuits to false; any other reference throws when no Dereferencer is set,
        /// and is false only when the Dereferencer returns null.
        /// </summary>
        public async Task<bool> IsValid()
        {
            return this != Empty && await DerefAsync() != null;
        }

        public static readonly Type TypeReferredTo = typeof(MetILInstruction);
    }
}
