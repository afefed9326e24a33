/*
 * Instruction that switches to a fixture assembly and names its output transform. Both references
 * must appear non-null in the JSON, while Arm is optional and omitted when null.
 */
using Newtonsoft.Json;

#nullable enable

namespace Internal.Schema.V1009.MetIL.Instructions
{
    [JsonConverter(typeof(PolymorphicJsonConverter<MetILInstruction>))]
    public class ChangeFixture : MetILInstruction
    {
        [JsonRequired] [JsonProperty] public FixtureAssemblyRef FixtureAssemblyRef = FixtureAssemblyRef.Empty;

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public int? Arm = null;

        [JsonRequired] [JsonProperty] public MetILTransformRef OutputMetILTransformRef = MetILTransformRef.Empty;
    }
}
