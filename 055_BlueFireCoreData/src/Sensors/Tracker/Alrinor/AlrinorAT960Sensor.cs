/*
 * Tracker sensor whose lock and measurement ranges are derived from its configured AT960Range.
 * Several runtime-only values are excluded from JSON.
 */
using System;
using LanreFen.BlueFire.Core.Data.Sensors.Tracker;
using Newtonsoft.Json;

namespace BlueFire.Core.Data.Sensors.Tracker.Alrinor
{
    [Serializable] public class AlrinorAT960Sensor : TrackerSensor
    {
        /// <summary>
        /// These four values are JsonIgnore, so they are not kept across a JSON save and load.
        /// </summary>
        [JsonIgnore] public bool Is6DValid { get; set; }
        [JsonIgnore] public int NumVisibleLeds { get; set; }
        [JsonIgnore] public int ActiveFaceIndex { get; set; }
        [JsonIgnore] public string ActiveFaceName { get; set; }

        /// <summary>Range for the used tracker-type.</summary>
        public AT960Range Range { get; set; }

        public TrackerInfo TrackerInfo { get; set; }
        /// <summary>
        /// Both ranges are computed on every read, so changing Range takes effect at once. For
        /// example, LR gives lock 0–80000 and measurement 1200–20000.
        /// </summary>
        public override TrackerRange LockRange => Range.CreateRange3D();
        public override TrackerRange MeasurementRange => Range.CreateRange6D();
    }
}
