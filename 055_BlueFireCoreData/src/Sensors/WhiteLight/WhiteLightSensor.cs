/*
 * Sensor that stores the key of the tool it scans with, plus a runtime state excluded from JSON.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Machines;
using LanreFen.BlueFire.Core.Data.Measurements;
using Newtonsoft.Json;
using System;

namespace BlueFire.Core.Data.Sensors.WhiteLight
{
    [Serializable] public class WhiteLightSensor : Sensor
    {
        public BfKey Tool { get; set; } // used for scanning

        [JsonIgnore]
        public WhiteLightState State { get; set; } // runtime
    }
}
