/*
 * A planning warning for a partially planned feature. It keeps the feature name and a coverage
 * value in read-only fields, stored exactly as passed with no range check.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.StatusObjects.WarningObjects.PlanningWarns.FeaturePlanning
{
  [Serializable]
  public class
    FeaturePartiallyPlannedWarn : PlanningWarn
  {
    #region Public Fields

    public readonly string FeatureName;

    public readonly double Coverage;

    #endregion

    #region Constructors

    public FeaturePartiallyPlannedWarn( BfKey feature, string featureName, double coverage )
      : base( feature )
    {
      FeatureName = featureName;
      Coverage = coverage;
    }

    #endregion
  }
}
