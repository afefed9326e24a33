/*
 * Serializable record of a reflector's tooling, offsets and type, with the same fields as
 * Reflector but no tool or visual data.
 */
using System;
using LanreFen.BlueFire.Core.Data.Measurements;

namespace BlueFire.Core.Data.Tools.Tracker
{
  [Serializable]
  public class PredefinedReflector
  {
    public bool HasTooling { get; set; }

    public double RadialOffset { get; set; }

    public double Offset { get; set; }

    public double AdmOffset { get; set; }

    public ReflectorType Type { get; set; }
    public ToolingType ToolingType { get; set; }
  }
}
