/*
 * Carries no data; its SensorEvent type alone is the message.
 */
namespace BlueFire.Communication.Messaging.Services.Sensors
{
    [System.Serializable]
    public class DisconnectEvent : SensorEvent
    {
    }
}
