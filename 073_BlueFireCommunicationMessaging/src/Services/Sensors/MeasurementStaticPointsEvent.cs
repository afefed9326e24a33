using BlueFire.Communication.Interfaces;
using LanreFen.HW.TrackerServer;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  /// <summary>
  /// Carries the tracker server's result of a static point measurement.
  /// </summary>
  [System.Serializable]
  public class MeasurementStaticPointsEvent : ServiceEvent
  {
    public MeasureStaticPointResult Result { get; set; }

    /// <summary>
    /// This event goes to the general ServiceEvent overload of the visitor.
    /// </summary>
    public override void Accept(IServiceEventVisitor visitor)
    {
      visitor.Visit(this);
    }
  }
}
