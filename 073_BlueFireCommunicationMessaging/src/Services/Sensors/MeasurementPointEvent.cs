/*
 * Service event carrying one measured point with its measurement info; it passes itself to a
 * visitor and adds the point's own text after a tab in ToString.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data.Measurements;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class MeasurementPointEvent : ServiceEvent
  {
    [JsonConstructor]
    public MeasurementPointEvent(IMeasurementInfo info, MeasurementPoint point)
    {
      Info = info;
      Point = point;
    }

    [JsonProperty]
    public IMeasurementInfo Info { get; set; }

    [JsonProperty]
    public MeasurementPoint Point { get; set; }

    /// <summary>
    /// Overload resolution uses the static type of this, so the visitor's overload is chosen at
    /// compile time.
    /// </summary>
    public override void Accept(IServiceEventVisitor visitor)
    {
      visitor.Visit(this);
    }

    public override string ToString()
    {
      return base.ToString() +
        string.Format("\t{0}", Point);
    }
  }
}
