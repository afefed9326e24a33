/*
 * Sensor event without data that asks for a status report.
 */
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class RequestStatusEvent : SensorEvent
  {
  }
}
