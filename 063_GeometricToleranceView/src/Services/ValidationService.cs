/*
 * Checks typed tolerance text against the current model, which is reached through
 * GeometricToleranceViewService. Size checks parse the entered bound, pair it with the stored
 * opposite bound in SizeEditorModel, and test that the zone has positive width. Segment checks
 * compare a zone value with its neighbours in the service's list of feature control frame
 * segments.
 */
using DimensionSharedViews.Models;
using GeometricToleranceView.Views;
using System.Linq;
using System;

namespace GeometricToleranceView.Services
{
    public class ValidationService
    {
        private readonly GeometricToleranceViewService geometricToleranceViewService;
        /// <summary>
        /// Read through the service on each access, so the checks always see the model the service
        /// currently holds.
        /// </summary>
        private MainWindowModel mainWindowModel => geometricToleranceViewService.MainWindowModel;

        public ValidationService(GeometricToleranceViewService geometricToleranceViewService)
        {
            this.geometricToleranceViewService = geometricToleranceViewService;
        }

        public bool IsSizeUpperToleranceValid(string upperTolText)
        {
            // Text that does not parse as a double under the current culture is rejected before
            // any zone test.
            if (!double.TryParse(upperTolText, out double upperTolValue))
                return false;

            // Size segment does NOT have a segment below it, just return true
            if (!double.TryParse(mainWindowModel.SizeEditorModel.MinusTol, out double lowerTolValue))
                return true;

            return IsValidSizeToleranceZone(upperTolValue, lowerTolValue);
        }

        public bool IsSizeLowerToleranceValid(string lowerTolText)
        {
            if (!double.TryParse(lowerTolText, out double lowerTolValue))
                return false;

            //Size segment does NOT poses a segment above it, just return true
            if (!double.TryParse(mainWindowModel.SizeEditorModel.PlusTol, out double upperTolValue))
                return true;

            return IsValidSizeToleranceZone(upperTolValue, lowerTolValue);
        }

        /// <summary>
        /// How the minus tolerance is read depends on GetIsMinusTolShowNeg. When true, it is a
        /// signed value: plus 0.02 and minus -0.02 passes, since 0.02 &gt; -0.02. When false, it is
        /// a magnitude below nominal: plus 0.02 and minus 0.02 passes, but plus -0.03 and minus
        /// 0.02 fails, since -0.03 is not greater than -0.02.
        /// </summary>
        public bool IsValidSizeToleranceZone(double plusTol, double minusTol)
        {
            if (geometricToleranceViewService.GetIsMinusTolShowNeg())
            {
                if (Math.Abs(minusTol - plusTol) > 0 && (plusTol > minusTol))
                    return true;
            }
            else
            {
                if (Math.Abs(minusTol + plusTol) > 0 && (plusTol > -1 * minusTol))
                    return true;
            }
            return false;
        }

        public bool IsSegmentToleranceValid(string tol, FeatCtrlFrameSegment segment)
        {
            // Only entries that hold a FeatCtrlFrameSegment are kept, in list order, so the
            // indexes below count only those segments.
            var features = geometricToleranceViewService.SegmentService.AllFeatCtrlFrameSegments
                .Where(s => s.FeatCtrlFrameSegment != null)
                .Select(s => s.FeatCtrlFrameSegment)
                .ToList();

            int segmentIndex = features.IndexOf(segment);

            //Only 1 segment exist
            if (features.Count <= 1)
            {
                // Text that does not parse is rejected.
                if (!double.TryParse(tol, out double singleSegTol))
                    return false;

                //if the segment is the only one, we will only check if it is more than zero.
                return singleSegTol >= 0;
            }
                

            bool isSmallerThanFeatAbove = false;
            if (segmentIndex < features.Count - 1)
            {
                // The neighbour at the next index is named segmentAbove. The zones must not
                // increase with index: with zones 0.5, 0.2, 0.1, the middle segment accepts 0.1 up
                // to 0.5.
                FeatCtrlFrameSegment segmentAbove = features[segmentIndex + 1];
                // If either value fails to parse, the flag stays false and the segment is
                // rejected; equal values pass.
                if (double.TryParse(tol, out double segTol) && 
                    double.TryParse(segmentAbove.Zone.ZoneValue, out double segAboveTol))
                {
                    if (segTol >= segAboveTol)
                        isSmallerThanFeatAbove = true;
                }
            }
            else
            {
                // The last element has no following neighbour, so this side of the check passes.
                isSmallerThanFeatAbove = true; //bottom most segment
            }

            bool isLargerThanFeatBelow = false;
            if (segmentIndex > 0)
            {
                //Feat below
                FeatCtrlFrameSegment segmentBelow = features[segmentIndex - 1];
                // The previous element is the upper bound: the new value may equal it but not
                // exceed it.
                if (double.TryParse(tol, out double segTol) && 
                    double.TryParse(segmentBelow.Zone.ZoneValue, out double segBelowTol))
                {
                    if (segTol <= segBelowTol)
                        isLargerThanFeatBelow = true;
                }
            }
            else
            {
                isLargerThanFeatBelow = true; //top most segment
            }

            // Both neighbour checks must pass; with one segment, only the non-negative check above
            // applies.
            return isSmallerThanFeatAbove && isLargerThanFeatBelow;
        }
    }
}
