/*
 * Service event stopping the measurement on one sensor; Json.NET uses the empty constructor.
 */
using LanreFen.BlueFire.Core.Data;
using System;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class StopMeasurementEvent : ServiceEvent
  {
    [JsonConstructor]
    public StopMeasurementEvent()
    {
    }

    public StopMeasurementEvent(BfKey sensor)
    {
      Sensor = sensor;
    }

    public BfKey Sensor { get; set; }
  }
}
