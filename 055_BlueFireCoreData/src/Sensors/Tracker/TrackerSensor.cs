/*
 * Abstract base for tracker sensors. It holds the persisted configuration (settings, camera and
 * beam origins, compensation alignments, laser beam tool) plus runtime values excluded from JSON.
 * Subclasses supply the lock and measurement ranges.
 */
using System;
using System.Collections.Generic;
using BlueFire.Core.Data.Alignments;
using BlueFire.Core.Data.Tools.Special;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;

namespace BlueFire.Core.Data.Sensors.Tracker
{
    [Serializable]
    public abstract class TrackerSensor : Sensor
    {
        /// <summary>New tracker settings.</summary>
        public TrackerSettings Settings { get; set; } = new TrackerSettings();

        public Transform CameraOrigin { get; set; }

        public Transform BeamOrigin { get; set; }

        /// <summary>
        /// Both ranges are abstract and JsonIgnore, so each subclass derives them instead of
        /// storing them.
        /// </summary>
        [JsonIgnore] public abstract TrackerRange LockRange { get; }

        [JsonIgnore] public abstract TrackerRange MeasurementRange { get; }

        /// <summary>
        /// Starts as an empty list, so readers can enumerate it without a null check unless a
        /// setter replaces it.
        /// </summary>
        public List<CompensationAlignment> ExecutionAlignments { get; set; } = new List<CompensationAlignment>();

        public LaserBeamTool LaserBeamTool { get; set; }

        /// <summary>
        /// State, LockedTool and Weather are runtime-only and are dropped on a JSON save and load.
        /// </summary>
        [JsonIgnore] public TrackerState State { get; set; }

        [JsonIgnore] public BfKey LockedTool { get; set; }

        [JsonIgnore] public IWeatherInfo Weather { get; set; }
    }
}
