/*
 * Calibration parameters holding one coupling ratio for their component.
 */
using System;

namespace BlueFire.Core.Data.Calibrations.Parameters
{
    [Serializable]
    public class CouplingCalibrationParameters : CalibrationParameters
    {
        public double CouplingRatio { get; set; }
    }
}
