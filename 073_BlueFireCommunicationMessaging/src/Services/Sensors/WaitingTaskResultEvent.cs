/*
 * Sensor status event reporting whether a named waiting task succeeded; both values are set after
 * construction.
 */
using BlueFire.Communication.Messaging.Services.Sensors;
using LanreFen.BlueFire.Core.Framework;
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class WaitingTaskResultEvent : SensorStatusEvent
  {
    public WaitingTaskResultEvent()
    {  }

    public string TaskName { get; set; }

    public bool Success { get; set; }
  }
}
