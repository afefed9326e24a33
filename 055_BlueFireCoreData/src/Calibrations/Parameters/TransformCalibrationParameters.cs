using System;

namespace BlueFire.Core.Data.Calibrations.Parameters
{
    /// <summary>
    /// Six values for a pose: three translations and three rotations. Nothing in this type records
    /// the angle unit or the order in which the rotations are applied.
    /// </summary>
    [Serializable]
    public class TransformCalibrationParameters : CalibrationParameters
    {
        #region Properties

        /// <summary>
        /// Gets or sets the translation of the instrument along the X axis.
        /// </summary>
        public double X { get; set; }

        /// <summary>
        /// Gets or sets the translation of the instrument along the Y axis.
        /// </summary>
        public double Y { get; set; }

        /// <summary>
        /// Gets or sets the translation of the instrument along the Z axis.
        /// </summary>
        public double Z { get; set; }

        /// <summary>
        /// Gets or sets the rotation of the instrument about the X axis.
        /// </summary>
        public double Rx { get; set; }

        /// <summary>
        /// Gets or sets the rotation of the instrument about the Y axis.
        /// </summary>
        public double Ry { get; set; }

        /// <summary>
        /// Gets or sets the rotation of the instrument about the Z axis.
        /// </summary>
        public double Rz { get; set; }

        #endregion
    }
}
