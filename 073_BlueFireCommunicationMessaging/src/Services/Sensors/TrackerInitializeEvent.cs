/*
 * Service event asking the tracker with the given sensor key to initialize; the empty constructor
 * serves deserialization.
 */
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class TrackerInitializeEvent : ServiceEvent
  {
    [JsonConstructor]
    public TrackerInitializeEvent()
    {
    }

    public TrackerInitializeEvent(BfKey sensor)
    {
      Sensor = sensor;
    }

    public BfKey Sensor { get; set; }

  }
}
