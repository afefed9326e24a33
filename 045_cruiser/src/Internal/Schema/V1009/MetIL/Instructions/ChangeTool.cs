/*
 * Instruction selecting a tool assembly, which the JSON must supply non-null; the optional Arm is
 * left out when null.
 */
using Newtonsoft.Json;

#nullable enable

namespace Internal.Schema.V1009.MetIL.Instructions
{
    [JsonConverter(typeof(PolymorphicJsonConverter<MetILInstruction>))]
    public class ChangeTool : MetILInstruction
    {
        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public int? Arm = null;

        [JsonRequired] [JsonProperty] public ToolAssemblyRef ToolAssemblyRef = ToolAssemblyRef.Empty;
    }
}
