/*
 * Reports the state of a traffic light named by its identifier.
 */
namespace BlueFire.Communication.Messaging.Services
{
    [System.Serializable]
    public class TrafficLightStateChanged : ServiceEvent
    {
        public TrafficLightIdentifier Id { get; set; }

        public bool IsGreen { get; set; }

        /// <summary>
        /// Defaults to true, so only an explicit false disables the light.
        /// </summary>
        public bool IsEnabled { get; set; } = true;
    }
}
