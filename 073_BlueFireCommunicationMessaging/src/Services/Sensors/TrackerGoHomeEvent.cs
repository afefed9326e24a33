/*
 * Service event sending the tracker given by a sensor key to its home position; the empty
 * constructor serves deserialization.
 */
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class TrackerGoHomeEvent : ServiceEvent
  {
    [JsonConstructor]
    public TrackerGoHomeEvent()
    {
    }

    public TrackerGoHomeEvent(BfKey sensor)
    {
      Sensor = sensor;
    }

    public BfKey Sensor { get; set; }

  }
}
