/*
 * Abstract base for all MetIL instructions, holding an optional display name, an identifying
 * instruction reference, free-form string parameters and an execution-time estimate.
 */
using Newtonsoft.Json;

namespace Internal.Schema.V1009.MetIL.Instructions
{
    [JsonConverter(typeof(PolymorphicJsonConverter<MetILInstruction>))]
    public abstract class MetILInstruction
    {
        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public string DisplayName { get; set; }

        /// <summary>
        /// Each new instance gets a fresh random reference through the Guid constructor unless an
        /// initializer or the deserializer supplies one. JsonRequired rejects JSON that omits it.
        /// </summary>
        [JsonRequired] public MetILInstructionRef MetILInstructionRef { get; init; } = new(Guid.NewGuid());

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore, ItemTypeNameHandling = TypeNameHandling.All)]
        public Dictionary<string, string> AdditionalParameters { get; init; } = new Dictionary<string, string>();

        // Individual instructions need to provide
        // reasonable estimates, unless
        // they override Measurement::RoutineStatement.EstimatedExecutionTimeMilliseconds
        public uint EstimatedExecutionTimeMilliseconds = 0;
    }
}
