/*
 * A serializable ISimSettings implementation that adds no members of its own.
 */
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace LanreFen.BlueFire.Core.Settings
{
  [System.Serializable]
  public class DefaultSimSettings : ISimSettings
  {
  }
}
