/*
 * ScanToolSettings declares the geometry and acquisition parameters that a laser-line scanner must
 * provide. AlrinorAS1ScanSettings fills in Standoff, WorkingRange and LineWidth from its
 * configuration. It derives the near and far stand-off limits as Standoff minus and plus
 * WorkingRange, and scales the line width in proportion to distance. GetActiveSurfacePoints turns
 * these values into an outline of the scan fan.
 */
using System;
using System.Collections.Generic;
using BlueFire.Core.Data.Sensors.Settings;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Interfaces.Settings;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;
using Point = LanreFen.BlueFire.Core.Math.Point;

namespace BlueFire.Core.Data.Tools.Tracker
{
  [Serializable]
  public abstract class ScanToolSettings : ToolSettings, IScanToolSettings
  {
    public abstract double Standoff { get; set; }

    public abstract double MaxStandOff { get; }
    public abstract double MaxPossibleStandOff { get; }
    public abstract double StretchFactor { get; }
    public abstract double HalfLineWidthAtMaxStandOff { get; }
    public abstract double MinStandOff { get; }

    public abstract double LineWidth { get; set; }

    public abstract double PointToPoint { get; set; }

    public abstract double MinStepScanToScan { get; set; }

    public abstract double MaxAngleOfIncidence { get; set; }
    public abstract double ExposureTime { get; set; }
    public abstract double CloseGaps { get; set; }

    public abstract List<Point> GetActiveSurfacePoints(bool drawFromTool, IScanToolSettings currentSettings);

    public abstract string ScanProfile { get; set; }
    public abstract double DistanceBetweenLaserSourcePos2CameraCenter { get; }
    public abstract double ScanLineWidthPercent { get; set; }

    public abstract double MinScanLineWidthPercent { get; }
    public abstract double Uncertainty { get; set; }
  }
}

namespace BlueFire.Core.Data.Tools.Tracker.Alrinor
{
  [Serializable]
  public sealed class AlrinorAS1ScanSettings : ScanToolSettings, IProfiledSettings
  {
    /// <summary>
    /// Newtonsoft uses this public parameterless constructor, so values read from JSON overwrite
    /// the Standard defaults: Standoff 165, WorkingRange 50 and LineWidth 150.
    /// </summary>
    public AlrinorAS1ScanSettings() : this(AlrinorAS1Scan.AlrinorAs1Configuration.Standard)
    { }

    public AlrinorAS1ScanSettings(AlrinorAS1Scan.AlrinorAs1Configuration as1Configuration)
    {
      // Any other configuration value leaves all three at 0, and StretchFactor then divides by a
      // zero Standoff.
      switch (as1Configuration)
      {
        case AlrinorAS1Scan.AlrinorAs1Configuration.Standard:
        case AlrinorAS1Scan.AlrinorAs1Configuration.Extension:
          Standoff = 165;
          WorkingRange = 50;
          LineWidth = 150;
          break;
        case AlrinorAS1Scan.AlrinorAs1Configuration.XL:
          Standoff = 700;
          WorkingRange = 300;
          LineWidth = 600;
          break;
      }
    }

    /// <summary>
    /// Copies every value, including the get-only auto-properties, which can be assigned only in a
    /// constructor; a null settings argument throws.
    /// </summary>
    public AlrinorAS1ScanSettings(AlrinorAS1ScanSettings settings)
    {
      this.Standoff = settings.Standoff;
      this.WorkingRange = settings.WorkingRange;
      this.LineWidth = settings.LineWidth;
      this.PointToPoint = settings.PointToPoint;
      this.MinStepScanToScan = settings.MinStepScanToScan;
      this.MaxAngleOfIncidence = settings.MaxAngleOfIncidence;
      this.ExposureTime = settings.ExposureTime;
      this.CloseGaps = settings.CloseGaps;
      this.DistanceBetweenLaserSourcePos2CameraCenter = settings.DistanceBetweenLaserSourcePos2CameraCenter;
      this.ScanLineWidthPercent = settings.ScanLineWidthPercent;
      this.MinScanLineWidthPercent = settings.MinScanLineWidthPercent;
      this.Uncertainty = settings.Uncertainty;
      this.ScanProfile = settings.ScanProfile;
    }

    public override double Standoff { get; set; }

    public double WorkingRange { get; set; }

    public override double LineWidth { get; set; }

    /// <summary>
    /// For example, Standard gives 165 - 50 = 115 and 165 + 50 = 215, and XL gives 400 and 1000.
    /// </summary>
    public override double MinStandOff => Standoff - WorkingRange;
    public override double MaxStandOff => Standoff + WorkingRange;
    public override double MaxPossibleStandOff
    {
      // This gives the same value as MaxStandOff.
      get { return Standoff + WorkingRange; }
    }

    public override double StretchFactor
    {
      // Ratio of the far distance to the nominal distance: Standard gives 215 / 165 ≈ 1.303, and
      // XL gives 1000 / 700 ≈ 1.429.
      get { return MaxStandOff / Standoff; }
    }

    public override double HalfLineWidthAtMaxStandOff
    {
      // For Standard this is 1.303 × 150 / 2 ≈ 97.7, the half-width of the line at the far limit.
      get { return StretchFactor * LineWidth / 2; }
    }

    /// <summary>
    /// JsonIgnore keeps these acquisition values out of JSON, so after loading they hold their
    /// initializer defaults.
    /// </summary>
    [JsonIgnore]
    public override double PointToPoint { get; set; } = 0.75;

    [JsonIgnore]
    public override double MinStepScanToScan { get; set; } = 0.8;

    /// <summary>
    /// 70 degrees converted to radians.
    /// </summary>
    [JsonIgnore]
    public override double MaxAngleOfIncidence { get; set; } = BfMath.D2R(70.0);

    [JsonIgnore]
    public override double ExposureTime { get; set; } = 1.0;
    /// <summary>
    /// This is get-only, so only the initializer or the copy constructor sets it.
    /// </summary>
    public override double DistanceBetweenLaserSourcePos2CameraCenter { get; } = 72;

    [JsonIgnore]
    public override double ScanLineWidthPercent { get; set; } = 1;
    public override double MinScanLineWidthPercent { get; } = 1;

    [JsonIgnore]
    public override double CloseGaps { get; set; } = 0;

    [JsonIgnore]
    public override double Uncertainty { get; set; } = 0;

    public const double DEFAULT_POINT_TO_POINT = 0.75;
    public const string PROFILE_BUILTIN_PREFIX = "BuiltIn";
    public const string PROFILE_CUSTOM_PREFIX = "Custom";
    /// <summary>
    /// This evaluates to "BuiltIn.Default".
    /// </summary>
    public const string DEFAULT_SCAN_PROFILE = PROFILE_BUILTIN_PREFIX + ".Default";

    public override string ScanProfile { get; set; } = DEFAULT_SCAN_PROFILE;

    /// <summary>
    /// Returns eight points in the tool's XZ plane as two four-point paths. Each path starts at
    /// -halfWidth and ends at +halfWidth on z = 0, the nominal stand-off; the first path goes
    /// through the near edge and the second through the far edge.
    /// </summary>
    public override List<Point> GetActiveSurfacePoints(bool drawFromTool, IScanToolSettings currentSettings)
    {
      // A null currentSettings uses the full line width, a factor of 1.0.
      double lineWidthPercent = currentSettings != null ? currentSettings.ScanLineWidthPercent : 1.0;
      // The width grows linearly with distance; for Standard, d1 = 115 / 165 ≈ 0.697 and d2 ≈
      // 1.303.
      double d1 = this.MinStandOff / this.Standoff;
      double d2 = this.MaxStandOff / this.Standoff;
      // For Standard at a factor of 1, halfWidth is 75, nearHalfWidth ≈ 52.3 and farHalfWidth ≈
      // 97.7.
      double nearHalfWidth = this.LineWidth * lineWidthPercent * 0.5 * d1;
      double halfWidth = this.LineWidth * lineWidthPercent * 0.5;
      double farHalfWidth = this.LineWidth * lineWidthPercent * 0.5 * d2;
      // With drawFromTool the near edge is at z = -50 and the far edge at +50 for Standard;
      // otherwise the signs are swapped.
      double nearStandOff = drawFromTool ? this.MinStandOff - this.Standoff : this.Standoff - this.MinStandOff;
      double standOff = (drawFromTool ? this.MaxStandOff - this.Standoff : this.Standoff - this.MaxStandOff);
      return new List<Point>()
      {
        new Point(-halfWidth, 0.0, 0.0),
        new Point(-nearHalfWidth, 0.0, nearStandOff),
        new Point(nearHalfWidth, 0.0, nearStandOff),
        new Point(halfWidth, 0.0, 0.0),
        new Point(-halfWidth, 0.0, 0.0),
        new Point(-farHalfWidth, 0.0, standOff),
        new Point(farHalfWidth, 0.0, standOff),
        new Point(halfWidth, 0.0, 0.0)
      };
    }
  }
}
