/*
 * Service event carrying a group of measured points with their measurement info; both properties
 * are get-only and are set once in the constructor, which Json.NET also uses.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data.Measurements;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  [Serializable]
  public class MeasurementPointGroupEvent : ServiceEvent
  {
    [JsonConstructor]
    public MeasurementPointGroupEvent(IMeasurementInfo info, List<MeasurementPoint> points)
    {
      Info = info;
      Points = points;
    }

    [JsonProperty]
    public IMeasurementInfo Info { get; }

    [JsonProperty]
    public List<MeasurementPoint> Points { get; }

    public override void Accept(IServiceEventVisitor visitor)
    {
      visitor.Visit(this);
    }

    public override string ToString()
    {
      // A null Points list is reported as NumPoints=0.
      return base.ToString() +
        string.Format("\tNumPoints={0}", Points?.Count ?? 0);
    }
  }
}
