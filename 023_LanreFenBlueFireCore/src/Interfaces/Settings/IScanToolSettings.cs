/*
 * Scan tool parameters: standoff and its limits, stretch factor, half line width at maximum
 * standoff, line width, point spacing, the minimum step between scans, the maximum incidence
 * angle, exposure time, gap closing, the distance from laser source to camera center, the scan
 * line width percentage and its minimum, uncertainty and profile. IScanningMeasurementSettings can
 * copy its parameters from this interface.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Interfaces.Settings
{
    /// <summary> Scan Tool Parameters </summary>
    public interface IScanToolSettings : IToolSettings, IBaseSettings
    {
        double Standoff { get; }
        double MaxStandOff { get; }
        double MaxPossibleStandOff { get; }
        double StretchFactor { get; }
        double HalfLineWidthAtMaxStandOff { get; }
        double MinStandOff { get; }
        double LineWidth { get; }
        double PointToPoint { get; }
        double MinStepScanToScan { get; }
        /// <summary>
        /// The only settable members are MaxAngleOfIncidence, ExposureTime, CloseGaps,
        /// ScanLineWidthPercent, Uncertainty and ScanProfile; all others are read-only.
        /// </summary>
        double MaxAngleOfIncidence { get; set; }
        double ExposureTime { get; set; }
        double CloseGaps { get; set; }
        double DistanceBetweenLaserSourcePos2CameraCenter { get; }

        /// <summary> Percentage scan line width covered by the scan tool spot. Between 0 an 1. </summary>
        double ScanLineWidthPercent { get; set; }
        double MinScanLineWidthPercent { get; }
        double Uncertainty { get; set; }
        string ScanProfile { get; set; }
        /// <summary>
        /// currentSettings defaults to null, so a call may pass only drawFromTool.
        /// </summary>
        List<Point> GetActiveSurfacePoints(bool drawFromTool, IScanToolSettings currentSettings = null);
    }
}
