/*
 * Service event addressed to one sensor by key; Json.NET uses the parameterless constructor, which
 * leaves Sensor at its default.
 */
using LanreFen.BlueFire.Core.Data;
using System;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class ResetMeasurementAssociationsEvent : ServiceEvent
  {
    [JsonConstructor]
    public ResetMeasurementAssociationsEvent()
    {
    }

    public ResetMeasurementAssociationsEvent(BfKey sensor)
    {
      Sensor = sensor;
    }

    public BfKey Sensor { get; set; }
  }
}
