/*
 * Instruction for a manually guided positioning step, with the same arm, tool-end, bucket, prompt
 * and joint-position fields as ManualMeasurePoint but no nominal surface point. The four required
 * fields must all be present for JSON to load.
 */
using Newtonsoft.Json;

#nullable enable
namespace Internal.Schema.V1009.MetIL.Instructions
{
    [JsonConverter(typeof(PolymorphicJsonConverter<MetILInstruction>))]
    public class ManualPosition : MetILInstruction
    {
        [JsonRequired] [JsonProperty] public uint Arm;
        [JsonRequired] [JsonProperty] public uint ToolEndIndex;
        [JsonRequired] [JsonProperty] public string Bucket;
        [JsonRequired] [JsonProperty] public uint IndexInBucket;

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public bool UseNominalCalibration;

        [JsonProperty] public Prompt Prompt = new();

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public Dictionary<string, double> SpecifiedJointPositions = new();
    }
}
