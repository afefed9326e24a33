/*
 * Contract for a calibration point: its tool key, absolute pose, joint set, a 6D flag and a
 * settable fit error.
 */
using LanreFen.BlueFire.Core.Math;
using BlueFire.Core.Data.Fitting;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Measurements
{
    public interface ICalibrationPoint
    {
        BfKey GetTool();

        bool Is6D { get; set; }

        Transform AbsoluteTransform { get; }

        JointSet JointSet { get; }

        FitError FitError { get; set; }
    }
}
