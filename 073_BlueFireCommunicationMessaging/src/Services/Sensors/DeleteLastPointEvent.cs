/*
 * Names the sensor whose most recently recorded point is to be removed.
 */
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
    [System.Serializable]
    public class DeleteLastPointEvent : SensorEvent
    {
        public DeleteLastPointEvent(BfKey sensorId)
        {
            SensorId = sensorId;
        }

        public BfKey SensorId { get; set; }
    }
}
