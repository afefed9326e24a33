using BlueFire.Communication.Messaging.Services.Sensors;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
    /// <summary>
    /// Reports one action on one remote button, together with the sensor it came from. All three
    /// values are required by the constructor.
    /// </summary>
    [System.Serializable]
    public class AlrinorRemoteButtonsPressedEvent : SensorEvent
    {
        public AlrinorRemoteButtonsPressedEvent( BfKey sensorId, AlrinorRemoteButton button, AlrinorRemoteAction action )
        {
            SensorId = sensorId;
            Button = button;
            Action = action;
        }

        /// <summary>
        /// The id of the sensor that the button press command came from
        /// </summary>
        public BfKey SensorId { get; set; }

        /// <summary>
        /// The button pressed.
        /// </summary>
        public AlrinorRemoteButton Button { get; set; }

        /// <summary>
        /// The action with the button.
        /// </summary>
        public AlrinorRemoteAction Action { get; set; }
    }
}
