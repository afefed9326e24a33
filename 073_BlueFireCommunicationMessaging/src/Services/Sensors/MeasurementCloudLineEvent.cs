/*
 * Service event carrying measured points grouped into lines, plus measurement info and an
 * identifier string kept in CopId.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data.Measurements;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Linq;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class MeasurementCloudLineEvent : ServiceEvent
  {
    [JsonConstructor]
    public MeasurementCloudLineEvent(IMeasurementInfo info, List<List<Point>> lines, string copId)
    {
      Info = info;
      Lines = lines;
      CopId = copId;
    }

    public IMeasurementInfo Info { get; set; }

    public List<List<Point>> Lines { get; set; }

    /// <summary>
    /// Get-only, so only the constructor sets it, including on deserialization, where the copId
    /// argument supplies it.
    /// </summary>
    public string CopId { get; }

    /// <summary>
    /// Sum of the point counts of all lines: lines of 3 and 5 points give 8, and a null Lines gives
    /// 0.
    /// </summary>
    public int PointsCount => Lines?.Sum(l => l.Count) ?? 0;

    /// <summary>
    /// This event goes to the general ServiceEvent overload of the visitor.
    /// </summary>
    public override void Accept(IServiceEventVisitor visitor)
    {
      visitor.Visit(this);
    }

    public override string ToString()
    {
      // For those two lines this appends a tab, NumPoints=8, a tab and NumLines=2.
      return base.ToString() +
             string.Format("\tNumPoints={0}\tNumLines={1}", PointsCount, Lines?.Count ?? 0);
    }
  }
}
