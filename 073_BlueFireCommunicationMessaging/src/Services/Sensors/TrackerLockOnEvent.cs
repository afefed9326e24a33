/*
 * Service event asking a sensor to lock on to a target, both given by key; Json.NET uses the empty
 * constructor.
 */
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class TrackerLockOnEvent : ServiceEvent
  {
    [JsonConstructor]
    public TrackerLockOnEvent()
    {
    }

    public TrackerLockOnEvent(BfKey sensor, BfKey target)
    {
      Sensor = sensor;
      Target = target;
    }

    public BfKey Sensor { get; set; }
    public BfKey Target { get; set; }
  }
}
