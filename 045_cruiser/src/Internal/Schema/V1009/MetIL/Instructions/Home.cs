/*
 * Instruction with no fields of its own; only the base class data is serialized.
 */
using Newtonsoft.Json;

namespace Internal.Schema.V1009.MetIL.Instructions
{
    [JsonConverter(typeof(PolymorphicJsonConverter<MetILInstruction>))]
    public class Home : MetILInstruction
    {
    }
}
