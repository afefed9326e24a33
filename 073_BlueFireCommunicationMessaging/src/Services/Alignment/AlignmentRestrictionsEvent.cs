using System;

namespace BlueFire.Communication.Messaging.Services.Alignment
{
    /// <summary>
    /// Alignment Restrictions event
    /// </summary>
    [Serializable]
    public class AlignmentRestrictionsEvent : ServiceEvent
    {
        /// <summary>
        /// Only sensors are allowed
        /// </summary>
        public bool SensorOnly { get; set; }

        /// <summary>
        /// Only objects are allowed
        /// </summary>
        public bool ObjectsOnly { get; set; }
    }
}
