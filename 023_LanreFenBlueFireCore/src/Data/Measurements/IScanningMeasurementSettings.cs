using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace LanreFen.BlueFire.Core.Data.Measurements
{
    /// <summary>
    /// Scanning options for one measurement; CopyParamsFrom fills them from a scan tool's settings,
    /// whose ScanLineWidthPercent matches ScanLineWidth here.
    /// </summary>
    public interface IScanningMeasurementSettings : IMeasurementSettings
    {
        double PointToPoint { get; set; }
        double MinStepScanToScan { get; set; }
        double MaxAngleOfIncidence { get; set; }
        double ExposureTime { get; set; }
        double CloseGaps { get; set; }

        /// <summary> Percentage scan line width covered by the scan tool spot. Between 0 an 1. </summary>
        double ScanLineWidth { get; set; }

        /// <summary>
        /// Nullable; null means no face is fixed.
        /// </summary>
        int? LockOnFace { get; set; }
        string ScanProfile { get; set; }
        void CopyParamsFrom(IScanToolSettings toolSettings);
    }
}
