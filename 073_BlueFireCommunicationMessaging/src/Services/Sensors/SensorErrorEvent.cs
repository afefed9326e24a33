/*
 * Sensor event carrying an Error object, which stays null until it is assigned.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.StatusObjects.ErrorObjects;
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class SensorErrorEvent : SensorEvent
  {
    public SensorErrorEvent()
    {
    }

    public Error Error { get; set; }
  }
}
