/*
 * Defines tool data built on PhysicalItem. Tool adds robot attachment, a controller id, an offset
 * and per-axis calibration flags. TargetTool adds manual and automatic targeting flags. Tip
 * describes a probe tip's shaft, ball and offset.
 */
using LanreFen.BlueFire.Core.Math;
using BlueFire.Core.Data.Modelling.Components.Offsets;
using BlueFire.Core.Data.Interfaces;
using System;

namespace BlueFire.Core.Data.Tools
{
  [Serializable]
  public class TargetTool : Tool
  {
    public bool IsManualTarget { get; set; }

    public bool IsAutoTarget { get; set; }
  }

  [Serializable]
  public class Tip : PhysicalItem
  {
    public double ShaftLength { get; set; } = 100;

    public double ShaftDiameter { get; set; } = 3;

    public double BallRadius { get; set; } = 3;

    /// <summary>
    /// The offset starts as Transform.Identity, so a new tip has no offset until TipOffset is
    /// assigned.
    /// </summary>
    Transform _tipOffset = Transform.Identity;

    public Transform TipOffset
    {
      get => _tipOffset;
      set => _tipOffset = value;
    }

    /// <summary>
    /// An empty string rather than null is the default, so reading the serial number needs no null
    /// check.
    /// </summary>
    public string SerialNumber { get; set; } = "";

    public bool IsVirtual { get; set; }

    public bool IsTouchTrigger { get; set; }
  }

  [Serializable]
  public class Tool : PhysicalItem, IRelevantForPlanning
  {
    public bool IsAttachedToRobot { get; set; }

    public double PickOnSurfaceOffset { get; set; }

    public int ControllerId { get; set; }

    public ToolOffset Offset { get; set; }

    public bool CalibrateX { get; set; }

    public bool CalibrateY { get; set; }

    public bool CalibrateZ { get; set; }

    public bool CalibrateRx { get; set; }

    public bool CalibrateRy { get; set; }

    public bool CalibrateRz { get; set; }
  }
}
