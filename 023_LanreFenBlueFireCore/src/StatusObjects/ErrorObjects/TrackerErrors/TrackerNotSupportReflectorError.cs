/*
 * A serializable type outside the Error hierarchy, built from a sensor key.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects.TrackerErrors
{
  [Serializable]
  public class TrackerNotSupportReflectorError
  {
    #region Constructors
    public TrackerNotSupportReflectorError(BfKey sensor)
    {
    }

    #endregion
  }
}
