/*
 * Instruction for one manually measured point: arm, tool end, bucket slot and required nominal
 * surface point, plus a prompt and optional joint positions. Deserialization fails when any
 * JsonRequired value is absent or null.
 */
using Newtonsoft.Json;

namespace Internal.Schema.V1009.MetIL.Instructions
{
    [JsonConverter(typeof(PolymorphicJsonConverter<MetILInstruction>))]
    public class ManualMeasurePoint : MetILInstruction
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

        /// <summary>
        /// Returns the stored value or null when the name is absent. For example, {"J1": 0.5} gives
        /// 0.5 for "J1" and null for "J2"; a null name throws ArgumentNullException.
        /// </summary>
        public double? SpecifiedJointPosition(string jointName)
        {
            if (SpecifiedJointPositions.ContainsKey(jointName)) {
                return SpecifiedJointPositions[jointName];
            }

            return null;
        }

        [JsonRequired] [JsonProperty] public SurfacePoint NominalSurfacePoint = new();
    }
}
