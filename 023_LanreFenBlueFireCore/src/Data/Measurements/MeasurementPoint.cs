/*
 * A measured pose with its timestamp and RMS value, marked for both Json.NET and [Serializable]
 * serialization.
 */
using System;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Data.Measurements
{
    [Serializable]
    public class MeasurementPoint
    {
        /// <summary>
        /// Parameterless constructor for deserializers; it leaves every property at its default
        /// value.
        /// </summary>
        public MeasurementPoint()
        {
        }

        public MeasurementPoint(Transform point, DateTime time, double rms = 0)
        {
            Point = point;
            Time = time;
            Rms = rms;
        }

        public MeasurementPoint(Transform point)
        {
            Point = point;
            // Takes the local time from DateTime.Now instead of from the caller, and sets Rms to
            // 0.
            Time = DateTime.Now;
            Rms = 0;
        }

        [JsonProperty]
        public Transform Point { get; set; }

        [JsonProperty]
        public DateTime Time { get; set; }

        [JsonProperty]
        public double Rms { get; set; }
    }
}
