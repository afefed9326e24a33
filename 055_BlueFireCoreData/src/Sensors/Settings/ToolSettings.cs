/*
 * Empty abstract base for tool settings; ScanToolSettings derives from it.
 */
using System;

namespace BlueFire.Core.Data.Sensors.Settings
{
  [Serializable]
  public abstract class ToolSettings
  {
  }
}
