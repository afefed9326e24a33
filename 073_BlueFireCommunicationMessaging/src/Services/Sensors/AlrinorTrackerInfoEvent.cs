/*
 * Pairs a sensor key with tracker information. It derives from ServiceEvent, not SensorEvent, and
 * relies on ServiceEvent's Accept overloads for dispatch.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Sensors.Tracker;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
    [System.Serializable]
    public class AlrinorTrackerInfoEvent : ServiceEvent
    {
        /// <summary>
        /// Json.NET creates an empty instance here and then fills both settable properties from the
        /// JSON.
        /// </summary>
        [JsonConstructor]
        public AlrinorTrackerInfoEvent() { }

        public AlrinorTrackerInfoEvent( BfKey sensor, TrackerInfo trackerInfo )
        {
            Sensor = sensor;
            TrackerInfo = trackerInfo;
        }

        public BfKey Sensor { get; set; }

        public TrackerInfo TrackerInfo { get; set; }
    }
}
