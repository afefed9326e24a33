/*
 * A planning error keyed by a machine, optionally with a message. The empty status string and the
 * Planning category come from PlanningError.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects.PlanningErrors.PathPlanning
{
  [Serializable]
  public class PathNotPossibleError : PlanningError
  {
    #region Private Members

    private const Int32 UndefinedError = 0;

    #endregion
    #region Constructors

    public PathNotPossibleError( BfKey machine, string message = null )
      : base( machine, message )
    {
    }

    #endregion
  }
}
