/*
 * Transform-style calibration parameters with three translations and three rotations, adding
 * nothing.
 */
using System;

namespace BlueFire.Core.Data.Calibrations.Parameters
{
    [Serializable]
    public class BaseCalibrationParameters : TransformCalibrationParameters
    {
    }
}
