/*
 * A planning warning keyed by a feature that was not planned, with no message.
 */
using System;

namespace LanreFen.BlueFire.Core.StatusObjects.WarningObjects.PlanningWarns.FeaturePlanning
{
  using Data;

  [Serializable]
  public class
    FeatureNotPlannedWarn : PlanningWarn
  {
    public FeatureNotPlannedWarn( BfKey feature )
      : base( feature )
    {
    }
  }
}
