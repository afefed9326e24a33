using Newtonsoft.Json;

namespace Internal.Schema.V1009.MetIL.Instructions
{
    /// <summary>
    /// MetIL Instruction for sending a generic command to a FIR instruction
    /// </summary>
    [JsonConverter(typeof(PolymorphicJsonConverter<MetILInstruction>))]
    public class GenericCommand : MetILInstruction
    {
        /// <summary>
        /// The name of the command on the FIR contract.
        /// </summary>
        [JsonProperty]
        // ReSharper disable once InconsistentNaming
        public string FirILName;
    }
}
