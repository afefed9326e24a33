/*
 * A planning error keyed by a machine, with no message. The empty status string and the Planning
 * category come from PlanningError.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.StatusObjects.ErrorObjects.PlanningErrors.PickOnCadPlanning
{
  [Serializable]
  public class PickOnCadNotPossibleError : PlanningError
  {
    #region Constructors

    public PickOnCadNotPossibleError( BfKey machineKey )
      : base( machineKey )
    {
    }

    #endregion
  }
}
