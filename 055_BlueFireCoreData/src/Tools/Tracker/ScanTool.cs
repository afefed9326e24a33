/*
 * Abstract tracker tool that makes every scanner subclass provide its scan settings through one
 * overridable Settings property.
 */
using System;
using BlueFire.Core.Data.Sensors.Settings;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Interfaces.Settings;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;
using Point = LanreFen.BlueFire.Core.Math.Point;

namespace BlueFire.Core.Data.Tools.Tracker
{
  [Serializable]
  public abstract class ScanTool : TrackerTool
  {
    public abstract IScanToolSettings Settings { get; set; }
  }
}
