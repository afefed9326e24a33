/*
 * Sensor event putting a sensor's laser to sleep until a given wake time; the parameterless
 * constructor serves deserialization and leaves both values at their defaults.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  public class AlrinorTrackerLaserSleepEvent : SensorEvent
  {
    [JsonConstructor]
    public AlrinorTrackerLaserSleepEvent()
    {
    }

    public AlrinorTrackerLaserSleepEvent(BfKey sensor, DateTime awakeTime)
    {
      Sensor = sensor;
      AwakeTime = awakeTime;
    }

    public BfKey Sensor { get; set; }

    public DateTime AwakeTime { get; set; }
  }
}
