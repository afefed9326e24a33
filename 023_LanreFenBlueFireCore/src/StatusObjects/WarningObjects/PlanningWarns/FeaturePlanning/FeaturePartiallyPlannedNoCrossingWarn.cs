/*
 * A partially-planned-feature warning that always passes a coverage of 0.5, alongside the feature
 * key and name.
 */
using System;

namespace LanreFen.BlueFire.Core.StatusObjects.WarningObjects.PlanningWarns.FeaturePlanning
{
  using Data;

  [Serializable]
  public class
    FeaturePartiallyPlannedNoCrossingWarn : FeaturePartiallyPlannedWarn
  {
    public FeaturePartiallyPlannedNoCrossingWarn( BfKey feature, string featureName )
      : base( feature, featureName, .5 )
    {
    }
  }
}
