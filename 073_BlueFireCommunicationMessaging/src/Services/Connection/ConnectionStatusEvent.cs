/*
 * Reports a connection state for the object with key Id.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Machines;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;


namespace BlueFire.Communication.Messaging.Services.Connection
{
    /// <summary>
    /// Event for connection status
    /// </summary>
    [System.Serializable]
    public class ConnectionStatusEvent : ServiceEvent
    {
        /// <summary>
        /// Both properties are get-only, so JSON reading goes through this constructor: the State
        /// name maps the JSON State field onto connectionState, while id binds to Id by name.
        /// </summary>
        [JsonConstructor]
        public ConnectionStatusEvent(BfKey id, [JsonProperty("State")] ConnectionState connectionState)
        {
            Id = id;
            State = connectionState;
        }

        [JsonProperty]
        public ConnectionState State { get; }
        [JsonProperty]
        public BfKey Id { get; }
    }
}
