/*
 * Sensor event carrying a position to point at.
 */
using LanreFen.BlueFire.Core.Math;
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class PointAtEvent : SensorEvent
  {
    public Point Position { get; set; }
  }
}
