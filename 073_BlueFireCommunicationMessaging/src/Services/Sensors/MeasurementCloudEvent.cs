/*
 * Service event carrying a point cloud with its measurement info; it passes itself to a visitor
 * and reports its point count in ToString.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class MeasurementCloudEvent : ServiceEvent
  {
    [JsonConstructor]
    public MeasurementCloudEvent(IMeasurementInfo info, List<Point> points)
    {
      Info = info;
      Points = points;
    }

    public IMeasurementInfo Info { get; set; }

    public List<Point> Points { get; set; }

    public override void Accept(IServiceEventVisitor visitor)
    {
      visitor.Visit(this);
    }

    public override string ToString()
    {
      // Appends a tab and the count, so 120 points give NumPoints=120; a null Points list counts
      // as 0.
      return base.ToString() +
        string.Format("\tNumPoints={0}", Points?.Count ?? 0);
    }
  }
}
