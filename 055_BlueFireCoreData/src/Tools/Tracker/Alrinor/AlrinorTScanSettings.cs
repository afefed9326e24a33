using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Interfaces.Settings;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;

namespace BlueFire.Core.Data.Tools.Tracker.Alrinor
{
    /// <summary>SSX scan settings.</summary>
    [Serializable] public sealed class AlrinorTScanSettings : ScanToolSettings
    {
        /// <inheritdoc />
        public override double Standoff { get; set; } = 144;

        /// <inheritdoc />
        public override double MaxStandOff { get; } = 174;

        /// <inheritdoc />
        public override double MaxPossibleStandOff { get; } = 194;

        /// <inheritdoc />
        public override double StretchFactor { get; } = 1.2083333333333333;

        /// <inheritdoc />
        public override double HalfLineWidthAtMaxStandOff { get; } = 60.416666666666664;

        /// <inheritdoc />
        public override double MinStandOff { get; } = 94d;

        /// <inheritdoc />
        public override double LineWidth { get; set; } = 100d;

        /// <inheritdoc />
        public override double PointToPoint { get; set; } = 0.75;

        /// <inheritdoc />
        public override double MinStepScanToScan { get; set; } = 0.8;

        /// <inheritdoc />
        public override double MaxAngleOfIncidence { get; set; } = BfMath.D2R(65);

        /// <inheritdoc />
        public override double ExposureTime { get; set; } = 1;

        /// <inheritdoc />
        public override double DistanceBetweenLaserSourcePos2CameraCenter { get; } = 68d;

        /// <inheritdoc />
        public override double ScanLineWidthPercent { get; set; } = 1;

        /// <inheritdoc />
        public override double MinScanLineWidthPercent { get; } = 0.4;

        /// <inheritdoc />
        [JsonIgnore] public override string ScanProfile { get; set; } = @"Default";

        /// <inheritdoc />
        public AlrinorTScanSettings()
        {
        }

        /// <inheritdoc />
        public AlrinorTScanSettings(AlrinorTScanSettings settings)
        {
            Standoff = settings.Standoff;
            LineWidth = settings.LineWidth;
            PointToPoint = settings.PointToPoint;
            MinStepScanToScan = settings.MinStepScanToScan;
            MaxAngleOfIncidence = settings.MaxAngleOfIncidence;
            ExposureTime = settings.ExposureTime;
            CloseGaps = settings.CloseGaps;
            DistanceBetweenLaserSourcePos2CameraCenter = settings.DistanceBetweenLaserSourcePos2CameraCenter;
            ScanLineWidthPercent = settings.ScanLineWidthPercent;
            MinScanLineWidthPercent = settings.MinScanLineWidthPercent;
            Uncertainty = settings.Uncertainty;
            ScanProfile = settings.ScanProfile;
        }

        /// <inheritdoc />
        public override double CloseGaps { get; set; }

        /// <inheritdoc />
        public override double Uncertainty { get; set; }

        /// <summary>
        /// Builds the scan window as two closed outlines in the XZ plane: the near trapezoid from
        /// the standoff down to MinStandOff, then the far trapezoid up to MaxStandOff. Both start
        /// and end at (±half width, 0, 0).
        /// </summary>
        public override List<Point> GetActiveSurfacePoints(bool drawFromTool, IScanToolSettings currentSettings)
        {
            // Without current settings the full line width (factor 1) is used.
            var scanWidth = currentSettings?.ScanLineWidthPercent ?? 1d;

            // The line narrows toward the sensor in proportion to distance. With the defaults this
            // is 94 / 144 ≈ 0.653.
            var scaleFactor = MinStandOff / Standoff;

            // With the defaults (LineWidth 100, factor 1), the half width is 50 at the standoff
            // and about 32.6 at MinStandOff.
            var leftBottomMaxSo = (LineWidth * scanWidth) / 2 * scaleFactor;
            // The half width at the standoff; the far edge widens from it in the same proportion,
            // to about 60.4 at MaxStandOff with the defaults.
            var rightBottomMaxSo = (LineWidth * scanWidth) / 2;

            // The sign picks the frame. Seen from the tool, the near end lies at -50 and the far
            // end at +30 with the defaults. Seen from the standoff point, both signs flip.
            var bottomHeight = drawFromTool
                ? MinStandOff - Standoff
                : Standoff - MinStandOff;
            var topHeight = drawFromTool
                ? MaxStandOff - Standoff
                : Standoff - MaxStandOff;

            // Consumers get this exact point order: near trapezoid first, then far trapezoid. Each
            // outline repeats its first corner to close it.
            return new List<Point>
            {
                new Point(-rightBottomMaxSo, 0, 0),
                new Point(-leftBottomMaxSo, 0, bottomHeight),
                new Point(leftBottomMaxSo, 0, bottomHeight),
                new Point(rightBottomMaxSo, 0, 0),
                new Point(-rightBottomMaxSo, 0, 0),
                new Point(-rightBottomMaxSo * MaxStandOff / Standoff, 0, topHeight),
                new Point(rightBottomMaxSo * MaxStandOff / Standoff, 0, topHeight),
                new Point(rightBottomMaxSo, 0, 0),
            };
        }

        /// <summary>
        /// Values that are zero after deserialization are treated as absent from older data and
        /// replaced with defaults. A stored zero can therefore never survive a load.
        /// </summary>
        [OnDeserialized]
        internal void OnDeserializedMethod(StreamingContext context)
        {
            if (PointToPoint == 0)
                PointToPoint = 0.75;

            if (MaxAngleOfIncidence == 0)
                MaxAngleOfIncidence = BfMath.D2R(65);

            if (ExposureTime == 0)
                ExposureTime = 1;

            // added ScanLineWidthPercent later on
            if (ScanLineWidthPercent == 0)
                ScanLineWidthPercent = 0.4;
        }
    }
}
