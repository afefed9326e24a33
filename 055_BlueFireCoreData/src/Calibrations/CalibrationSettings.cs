using System;
using BlueFire.Core.Data.Framework;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Calibrations
{
    /// <summary>
    /// Hold the definition for the calibration conditions and for the calibration process itself.
    /// </summary>
    [Serializable]
    public class CalibrationSettings : SolverSettings
    {
        /// <summary>
        /// Gets or sets the coordinates uncertainty weight.
        /// </summary>
        public double PositionWeight { get; set; } = 1.0;

        /// <summary>
        /// Gets or sets the orientation uncertainty weight.
        /// </summary>
        public double OrientationWeight { get; set; } = 1.0;
    }
}
