using BelleZa.SdcSchema.lanrefen.metr.metil.v1_0_0;
using Newtonsoft.Json;

namespace Oreo.Schema.V1012.Extensions.MetIL
{
    /// <summary>
    /// SDC Schema object that represents a MetIL Routine with some default values
    /// </summary>
    [JsonObject]
    public class SdcMetILRoutineEx : SdcMetILRoutine
    {
        /// <summary>
        /// Constant fields are not serialized by Newtonsoft.Json, so this attribute has no effect.
        /// </summary>
        [JsonIgnore]
        public const string SdcBareTypeName = "MetILRoutineEx";

        [JsonIgnore]
		public static string StaticSdcJsonType
		{
            // Must match the namespace-qualified class name; renaming or moving the class requires
            // updating this string.
            get => "Oreo.Schema.V1012.Extensions.MetIL.SdcMetILRoutineEx";
		}

        [JsonIgnore]
		public string SdcJsonType
		{
            get => StaticSdcJsonType;
		}

        /// <summary>
        /// Created eagerly so a new routine always serializes an estimates object.
        /// </summary>
        public RuntimeEstimates RuntimeEstimates { get; set; } = new RuntimeEstimates();
    }
}
