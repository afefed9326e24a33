/*
 * Carries an approximate distance for a reflector search request.
 */
namespace BlueFire.Communication.Messaging.Services.Sensors
{
    [System.Serializable]
    public class FindReflectorEvent : SensorEvent
    {
        public float ApproxDistance { get; set; }
    }
}
