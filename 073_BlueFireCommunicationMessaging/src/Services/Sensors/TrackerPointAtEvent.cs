/*
 * Service event directing a sensor to point at a target pose given as a Transform; its only
 * constructor is also the deserialization one.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class TrackerPointAtEvent : ServiceEvent
  {
    [JsonConstructor]
    public TrackerPointAtEvent(BfKey sensor, Transform target)
    {
      Sensor = sensor;
      Target = target;
    }

    public BfKey Sensor { get; set; }

    public Transform Target { get; set; }
  }
}
