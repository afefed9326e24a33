using System;
using BlueFire.Communication.Messaging.Services.Sensors;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Measurements;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
    /// <summary>
    /// Echoes the Id from the GoAndMeasureEvent it answers. When Success is false, Point may be
    /// absent.
    /// </summary>
    [System.Serializable]
    public class GoAndMeasureResultEvent : SensorEvent
    {
        /// <summary>
        /// The identifier if the tracker command that was preformed.
        /// </summary>
        [JsonProperty]
        public Guid Id { get; set; }

        /// <summary>
        /// True iff the goto and measure was a success.
        /// </summary>
        [JsonProperty]
        public bool Success { get; set; }

        /// <summary>
        /// The metadata about the measurement task performed.
        /// </summary>
        [JsonProperty]
        public IMeasurementInfo Info { get; set; }

        /// <summary>
        /// The measurement point (if generated)
        /// </summary>
        [JsonProperty]
        public MeasurementPoint Point { get; set; }
    }
}
