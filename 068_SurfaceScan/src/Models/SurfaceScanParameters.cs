/*
 * Captures the settings of one surface scan in a snapshot, either from a stored command or from a
 * live sensor plus the region passed in, and compares snapshots value by value. Every double goes
 * through same, which rounds both sides to DisplayPrecision digits, clamped to 0..15, before
 * testing them. As a result, values that differ only beyond the shown digits count as equal. The
 * == operator covers the sensor settings and the region; DisplayPrecision, AvoidanceMove and
 * AvoidanceMoveDistance take no part in it.
 */
namespace SurfaceScan.Models
{
    using System;
    using CytaVik.Toolkit.MathTools;
    using CytaVik.Toolkit.Sensors;

    /// <summary>
    /// The values one scan is made with: the sensor's scan settings and the region. Two sets are equal when every
    /// value is equal at the display precision (so a test scan's points can stand for the command's own scan).
    /// </summary>
    public class SurfaceScanParameters
    {
        /// <summary>The command's stored settings and region.</summary>
        public SurfaceScanParameters(CytaVik.CustomCommands.SurfaceScan command)
        {
            Intensity = command.Intensity;
            LowerBound = command.LowerBound;
            UpperBound = command.UpperBound;
            StepSize = command.StepSize;
            QualityThreshold = command.QualityThreshold;
            VSISettingMode = command.VSISettingMode;
            CenterOfROI = new Point3(command.CenterOfROI);
            ROIWidthInRoutineUnit = command.ROIWidthInRoutineUnit;
            ROIHeightInRoutineUnit = command.ROIHeightInRoutineUnit;
            // The precision is read from the part program's current settings once, here, and stays
            // fixed for this snapshot.
            DisplayPrecision = command.CommandManager.PartProgramManager.CurrentSettings.DisplayPrecision;
            AvoidanceMove = command.AvoidanceMove;
            AvoidanceMoveDistance = command.AvoidanceMoveDistance;
        }

        /// <summary>The sensor's current settings with the region given (a test scan from the dialog).</summary>
        public SurfaceScanParameters(ITopographySensor sensor, Point3 centerOfROI, double roiWidthInRoutineUnit, double roiHeightInRoutineUnit,
            int displayPrecision, int avoidanceMove, double avoidanceMoveDistance)
        {
            Intensity = sensor.intensity;
            LowerBound = sensor.lowerBound;
            UpperBound = sensor.upperBound;
            // stepSize and VSISettingMode are cast to int here and again in
            // isSensorParametersEqual, so both sides compare in the same integer form.
            StepSize = (int)sensor.stepSize;
            QualityThreshold = sensor.qualityThreshold;
            VSISettingMode = (int)sensor.VSISettingMode;
            CenterOfROI = new Point3(centerOfROI);
            ROIWidthInRoutineUnit = roiWidthInRoutineUnit;
            ROIHeightInRoutineUnit = roiHeightInRoutineUnit;
            DisplayPrecision = displayPrecision;
            AvoidanceMove = avoidanceMove;
            AvoidanceMoveDistance = avoidanceMoveDistance;
        }

        public double Intensity { get; }
        public double LowerBound { get; }
        public double UpperBound { get; }
        public int StepSize { get; }
        public double QualityThreshold { get; }
        public int VSISettingMode { get; }
        public Point3 CenterOfROI { get; }
        public double ROIWidthInRoutineUnit { get; }
        public double ROIHeightInRoutineUnit { get; }
        public int DisplayPrecision { get; }
        public int AvoidanceMove { get; }
        public double AvoidanceMoveDistance { get; }

        public bool isSensorParametersEqual(ITopographySensor sensor)
        {
            // StepSize and VSISettingMode must match exactly; the four doubles are compared
            // through same at this object's precision.
            return same(Intensity, sensor.intensity) && same(LowerBound, sensor.lowerBound) && same(UpperBound, sensor.upperBound)
                && StepSize == (int)sensor.stepSize && same(QualityThreshold, sensor.qualityThreshold) && VSISettingMode == (int)sensor.VSISettingMode;
        }

        public bool isROIEqual(Point3 centerOfROI, double roiWidthInRoutineUnit, double roiHeightInRoutineUnit)
        {
            // Example with DisplayPrecision 3: widths 10.0004 and 10.0001 both round to 10.000 and
            // match, while 10.0006 rounds to 10.001 and does not.
            return same(CenterOfROI.X, centerOfROI.X) && same(CenterOfROI.Y, centerOfROI.Y) && same(CenterOfROI.Z, centerOfROI.Z)
                && same(ROIWidthInRoutineUnit, roiWidthInRoutineUnit) && same(ROIHeightInRoutineUnit, roiHeightInRoutineUnit);
        }

        public static bool operator ==(SurfaceScanParameters a, SurfaceScanParameters b)
        {
            // The same reference, including both being null, is equal; when exactly one side is
            // null the result is false.
            if (ReferenceEquals(a, b)) return true;
            if (a is null || b is null) return false;
            // Both sides are rounded with a's precision, so if the snapshots hold different
            // DisplayPrecision values, a == b and b == a can disagree.
            return a.same(a.Intensity, b.Intensity) && a.same(a.LowerBound, b.LowerBound) && a.same(a.UpperBound, b.UpperBound)
                && a.StepSize == b.StepSize && a.same(a.QualityThreshold, b.QualityThreshold) && a.VSISettingMode == b.VSISettingMode
                && a.isROIEqual(b.CenterOfROI, b.ROIWidthInRoutineUnit, b.ROIHeightInRoutineUnit);
        }

        public static bool operator !=(SurfaceScanParameters a, SurfaceScanParameters b) => !(a == b);

        public override bool Equals(object obj) => obj is SurfaceScanParameters other && this == other;

        /// <summary>
        /// Only the two int fields feed the hash, and == compares those exactly, so equal snapshots
        /// share a hash; snapshots that differ only in their doubles collide.
        /// </summary>
        public override int GetHashCode() => StepSize ^ VSISettingMode;

        private bool same(double a, double b)
        {
            // Math.Round(double, int) throws for digits outside 0..15, hence the clamp: a
            // precision of 20 becomes 15, and -2 becomes 0.
            int digits = Math.Max(0, Math.Min(15, DisplayPrecision));
            return Math.Round(a, digits) == Math.Round(b, digits);
        }
    }
}
