/*
 * Holds the parameters used to measure one feature (scan profile, edge crossings, robot speed,
 * tilt, margin, patch overlap, preset) and lets them be copied and compared by value. Clone makes
 * a field-by-field copy. The typed Equals compares the flags and strings exactly and the doubles
 * through BfMath.Equals, and the object overload forwards to it after a type check.
 */
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math;
using System;

namespace BlueFire.Core.Data.Features.MeasurementSettings
{
    [Serializable]
    public class FeatureMeasurementSettings : ICloneable, IProfiledSettings
    {
        private const string c_builtInPrefix = "BuiltIn.";
        private const string c_defaultProfileName = "Default";
        /// <summary>
        /// The two constants are joined, so a new instance starts with the profile
        /// "BuiltIn.Default".
        /// </summary>
        public string ScanProfile { get; set; } = $"{c_builtInPrefix}{c_defaultProfileName}";

        // for edge: measure crossings?
        public bool Crossing { get; set; }

        // for edge with crossings: measurement line width
        public double LineWidthInPercent { get; set; }

        // measure robot speed in mm/sec
        public double MeasurementRobotSpeed { get; set; }

        // should tilt be enabled?
        public bool IsTiltEnabled { get; set; }

        // tilt angle in degrees
        public double TiltAngle { get; set; }

        // margin for standard measurement functions in mm
        public double ScanMargin { get; set; }

        // minimum overlap of scan patches in percent
        public double MinScanPatchOverlap { get; set; }

        // current preset name.
        public string SelectedPresetName { get; set; }

        public object Clone()
        {
            // MemberwiseClone makes a shallow copy, but every property here is a bool, double or
            // string, so the copy shares nothing that can be changed.
            return MemberwiseClone();
        }

        #region Equality Members

        /// <inheritdoc/>
        public bool Equals(FeatureMeasurementSettings obj)
        {
            // A null argument is unequal before any field is read, which keeps the field reads
            // below from failing.
            if (obj is null)
            {
                return false;
            }

            if (ReferenceEquals(this, obj))
            {
                return true;
            }

            // All nine settings must agree. The static string.Equals treats two null strings as
            // equal, so unset preset names still match.
            return obj.Crossing == Crossing &&
                   BfMath.Equals(obj.TiltAngle, TiltAngle) &&
                   BfMath.Equals(obj.LineWidthInPercent, LineWidthInPercent) &&
                   BfMath.Equals(obj.MeasurementRobotSpeed, MeasurementRobotSpeed) &&
                   obj.IsTiltEnabled == IsTiltEnabled &&
                   BfMath.Equals(obj.ScanMargin, ScanMargin) &&
                   BfMath.Equals(obj.MinScanPatchOverlap, MinScanPatchOverlap) &&
                   string.Equals(obj.SelectedPresetName, SelectedPresetName) &&
                   string.Equals(obj.ScanProfile, ScanProfile);
        }

        public override bool Equals(object other)
        {
            // The as-cast gives null for any other type, so those compare as unequal rather than
            // throwing.
            FeatureMeasurementSettings tmp = other as FeatureMeasurementSettings;

            if (tmp == null)
            {
                return false;
            }

            return this.Equals(tmp);
        }
        #endregion

    }

}
