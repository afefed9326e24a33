/*
 * Default collision settings, with detection switched on unless EnableCollisionDetection is set to
 * false.
 */
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace LanreFen.BlueFire.Core.Settings
{
  [System.Serializable]
  public class DefaultCollisionSettings : ICollisionSettings
  {
    #region Public Properties

    public bool EnableCollisionDetection { get; set; } = true;

    #endregion
  }
}
