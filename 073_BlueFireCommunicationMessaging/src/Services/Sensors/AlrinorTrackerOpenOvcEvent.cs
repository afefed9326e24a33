/*
 * Service event addressed to one sensor by key; Json.NET uses the empty constructor, and the keyed
 * one sets Sensor.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class AlrinorTrackerOpenOvcEvent : ServiceEvent
  {
    [JsonConstructor]
    public AlrinorTrackerOpenOvcEvent()
    {
    }

    public AlrinorTrackerOpenOvcEvent(BfKey sensor)
    {
      Sensor = sensor;
    }

    public BfKey Sensor { get; set; }
  }
}
