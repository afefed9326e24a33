using System;
using BlueFire.Communication.Messaging.Services.Sensors;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Data.Sensors.Tracker;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
    /// <summary>
    /// A matching GoAndMeasureResultEvent carries the same Id, so the two can be paired. Each
    /// property is marked JsonProperty explicitly.
    /// </summary>
    [System.Serializable]
    public class GoAndMeasureEvent : SensorEvent
    {
        /// <summary>
        /// The id of the issued tracker command.
        /// </summary>
        [JsonProperty]
        public Guid Id { get; set; }

        /// <summary>
        /// The reflector to use to take the measurement.
        /// </summary>
        [JsonProperty]
        public ReflectorType ReflectorType { get; set; }

        /// <summary>
        /// The proposed position of the trackers aiming. (Note used in measurement controlling.
        /// </summary>
        [JsonProperty]
        public Point Position { get; set; }

        /// <summary>
        /// The sensor to move and take the measurement with.
        /// </summary>
        [JsonProperty]
        public BfKey Sensor { get; set; }
    }
}
