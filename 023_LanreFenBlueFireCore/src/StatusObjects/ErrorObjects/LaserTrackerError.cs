/*
 * An error that keeps its own message text in ErrorMsg and takes a caller-chosen category. The
 * status string it passes to the base is null.
 */
using System;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects
{
  [Serializable]
  public class LaserTrackerError : Error
  {
    #region Constructors

    public LaserTrackerError( string errorMsg, Category category )
      : base( null )
    {
      ErrorMsg = errorMsg;
      Category = category;
    }

    #endregion

    #region Public Properties

    public string ErrorMsg { get; }

    #endregion
  }
}
