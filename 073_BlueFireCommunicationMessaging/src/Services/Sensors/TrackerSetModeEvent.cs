/*
 * Service event switching a sensor's mode by the Lmf flag; Sensor and Lmf are fixed at
 * construction, while Success can be set later.
 */
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  public class TrackerSetModeEvent : ServiceEvent
  {
    public TrackerSetModeEvent(bool lmf, BfKey sensor)
    {
      Lmf = lmf;
      Sensor = sensor;
    }

    public BfKey Sensor { get; }
    public bool Lmf { get; }
    public bool Success { get; set; }
  }
}
