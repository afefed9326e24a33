/*
 * Describes a calibration routine for JSON: its identifier, read from "_id", its name and
 * description, the routines it depends on, and the assets it works with. Each compatible asset may
 * also list required controller or firmware properties.
 */
using System.Collections.Generic;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen;

namespace Oreo.Schema.V1012
{
    [JsonObject]
    public class CalibrationRoutine
    {
        /// <summary>
        /// JsonRequired makes deserialization throw when the property is missing.
        /// </summary>
        [Newtonsoft.Json.JsonRequired, JsonProperty("_id")]
        public CalibrationRoutineId CalibrationRoutineId { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public string Name { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public string Description { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public CalibrationRoutineId[] Dependencies { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public CalibrationRoutineCompatibility[] CompatibleAssets { get; set; }
    }

    public class CalibrationRoutineCompatibility
    {
        [Newtonsoft.Json.JsonRequired]
        public Sdc__Ref Asset { get; set; }

        /// <summary>
        /// This property is not required, so it may be null after deserialization.
        /// </summary>
        public Dictionary<string, string> RequiredControllerOrFirmwareProperties { get; set; }
    }
}
