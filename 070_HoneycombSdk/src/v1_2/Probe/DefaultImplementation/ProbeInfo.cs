/*
 * Names a probe and tip, together with the date of the last calibration, as settable values.
 */
using System;

namespace Honeycomb.Sdk.v1_2.Probe.DefaultImplementation
{
  public class ProbeInfo : IProbeInfo
  {
    #region IProbeTip

    public string Probe { get; set; }

    public string Tip { get; set; }

    #endregion

    #region IProbeInfo

    public DateTime LastCalibrationDate { get; set; }

    #endregion

  }
}
