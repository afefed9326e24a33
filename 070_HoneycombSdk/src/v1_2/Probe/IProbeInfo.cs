/*
 * Extends a probe tip with a settable last calibration date.
 */
#region using
using System;
#endregion

namespace Honeycomb.Sdk.v1_2.Probe
{
    public interface IProbeInfo : IProbeTip
    {
        DateTime LastCalibrationDate { get; set; }
    }
}
