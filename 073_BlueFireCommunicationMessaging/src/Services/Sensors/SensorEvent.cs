/*
 * Base sensor event type; it adds nothing to ServiceEvent.
 */
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class SensorEvent : ServiceEvent
  {
    public SensorEvent()
    {
    }
  }
}
