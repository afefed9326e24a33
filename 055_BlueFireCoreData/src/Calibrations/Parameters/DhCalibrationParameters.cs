/*
 * Calibration parameters with four values, A, Alpha, D and Theta, for one component.
 */
using System;

namespace BlueFire.Core.Data.Calibrations.Parameters
{
    [Serializable]
    public class DhCalibrationParameters : CalibrationParameters
    {
        public double A { get; set; }
        public double Alpha { get; set; }
        public double D { get; set; }
        public double Theta { get; set; }
    }
}
