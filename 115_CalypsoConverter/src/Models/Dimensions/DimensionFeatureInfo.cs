/*
 * Carries size and tolerance data for a dimension's feature, with a copy constructor, a
 * millimetre-to-inch conversion and a tolerant equality test.
 */
using System;
using CalypsoConverter.Extensions;

namespace CalypsoConverter.Models.Dimensions
{
    public class DimensionFeatureInfo
    {
        public string BoundarySymbol { get; set; }
        public double NominalSize { get; set; }
        public double UpperTolerance { get; set; }
        public double LowerTolerance { get; set; }
        public bool IsProjectedZoneUsed { get; set; }
        public double ProjectedZone { get; set; }

        public DimensionFeatureInfo()
        {
        }

        /// <summary>
        /// Copies all six values; dimInfo must not be null.
        /// </summary>
        public DimensionFeatureInfo(DimensionFeatureInfo dimInfo)
        {
            BoundarySymbol = dimInfo.BoundarySymbol;
            NominalSize = dimInfo.NominalSize;
            UpperTolerance = dimInfo.UpperTolerance;
            LowerTolerance = dimInfo.LowerTolerance;
            IsProjectedZoneUsed = dimInfo.IsProjectedZoneUsed;
            ProjectedZone = dimInfo.ProjectedZone;
        }

        /// <summary>
        /// Converts the nominal size and both tolerances; BoundarySymbol, the projected-zone flag
        /// and ProjectedZone are left as they are.
        /// </summary>
        public void MMToInch()
        {
            LowerTolerance = LowerTolerance.MMToInch();
            UpperTolerance = UpperTolerance.MMToInch();
            NominalSize = NominalSize.MMToInch();
        }

        /// <summary>
        /// Symbols match ignoring case. Sizes and tolerances may differ by less than 0.000001, so
        /// 10.0000005 equals 10. ProjectedZone must be exactly equal, and IsProjectedZoneUsed is
        /// not compared.
        /// </summary>
        public bool EqualsTo(DimensionFeatureInfo info)
        {
            double eps = 0.000001;
            return (String.Compare(BoundarySymbol, info.BoundarySymbol, true) == 0) &&
                   (Math.Abs(NominalSize - info.NominalSize) < eps) &&
                   (Math.Abs(UpperTolerance - info.UpperTolerance) < eps) &&
                   (Math.Abs(LowerTolerance - info.LowerTolerance) < eps) &&
                   ProjectedZone == info.ProjectedZone &&
                   (Math.Abs(ProjectedZone - info.ProjectedZone) < eps);
        }
    }
}
