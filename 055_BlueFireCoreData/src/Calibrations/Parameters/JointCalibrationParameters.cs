using System;

namespace BlueFire.Core.Data.Calibrations.Parameters
{
    /// <summary>
    /// Per-joint values: a zero offset, a gear ratio, and an elasticity about each of the three
    /// axes.
    /// </summary>
    [Serializable]
    public class JointCalibrationParameters : CalibrationParameters
    {
        #region Properties

        public double ZeroOffset { get; set; }
        public double GearRatio { get; set; }

        /// <summary>
        /// Gets or sets the torsional elasticity around the x axis.
        /// </summary>
        public double TorsionalElasticityX { get; set; }

        /// <summary>
        /// Gets or sets the torsional elasticity around the y axis.
        /// </summary>
        public double TorsionalElasticityY { get; set; }

        /// <summary>
        /// Gets or sets the torsional elasticity around the z axis.
        /// </summary>
        public double TorsionalElasticityZ { get; set; }
        #endregion
    }
}
