/*
 * Sensor status event with no data of its own; the subtypes add the status fields.
 */
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class SensorStatusEvent : SensorEvent
  {
    public SensorStatusEvent()
    {
    }
  }
}
