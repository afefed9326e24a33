using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
    /// <summary>
    /// Transform is null unless the sender sets it.
    /// </summary>
    [System.Serializable]
    public class LaserPositionEvent : SensorEvent
    {
        /// <summary>
        /// The the event received, contains a reflection of guide line
        /// </summary>
        public Transform Transform { get; set; }
    }
}
