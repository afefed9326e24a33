/*
 * Wraps a single status object for broadcast.
 */
using LanreFen.BlueFire.Core.StatusObjects;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Status
{
    [System.Serializable]
    public class StatusEvent : ServiceEvent
    {
        /// <summary>
        /// Json.NET fills Status through this constructor by parameter name.
        /// </summary>
        [JsonConstructor]
        public StatusEvent(StatusObject status)
        {
            Status = status;
        }

        public StatusObject Status { get; set; }
    }
}
