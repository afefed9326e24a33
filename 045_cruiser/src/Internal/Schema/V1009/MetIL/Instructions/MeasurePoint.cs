/*
 * Instruction for an automatic point measurement. It has a required arm, tool end, bucket slot and
 * nominal surface point, plus an optional detail bucket, strategy instance id, joint positions and
 * input transforms.
 */
using Newtonsoft.Json;

#nullable enable

namespace Internal.Schema.V1009.MetIL.Instructions
{
    [JsonConverter(typeof(PolymorphicJsonConverter<MetILInstruction>))]
    public class MeasurePoint : MetILInstruction
    {
        [JsonRequired] [JsonProperty] public uint Arm;

        [JsonRequired] [JsonProperty] public uint ToolEndIndex;

        [JsonRequired] [JsonProperty] public string Bucket;

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public string DetailBucket;

        /// <summary>
        /// Nullable, so it is omitted from the JSON unless set.
        /// </summary>
        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public int? StrategyInstanceId;

        [JsonRequired] [JsonProperty] public uint IndexInBucket;

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public bool UseNominalCalibration;

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public Dictionary<string, double> SpecifiedJointPositions = new();

        [JsonRequired] [JsonProperty] public SurfacePoint NominalSurfacePoint = new();

        /// <summary>
        /// Defaults to an empty array; NullValueHandling.Ignore also skips a JSON null on read, so
        /// the field keeps that array.
        /// </summary>
        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public MetILTransformRef[] InputMetILTransformRefs = Array.Empty<MetILTransformRef>();
    }
}
