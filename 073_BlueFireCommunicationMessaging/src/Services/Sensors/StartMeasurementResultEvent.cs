/*
 * Service event reporting the Success result of starting a measurement.
 */
using LanreFen.BlueFire.Core.Framework;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [System.Serializable]
  public class StartMeasurementResultEvent : ServiceEvent
  {
    public StartMeasurementResultEvent()
    {

    }

    public Success Success { get; set; }
  }
}
