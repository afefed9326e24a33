using BlueFire.Core.Data.Calibrations;
using System;
using ProtoBuf;

namespace BlueFire.Core.Data.Fitting
{
    /// <summary>
    /// Abstract class for fitting new nodes or calibrations into groups of nodes. Contains extended error information of a fit between calibration and node-group.
    /// </summary>
    [Serializable]
    [ProtoContract]
    [ProtoInclude(10, typeof(FitCloudError))]
    [ProtoInclude(11, typeof(FitPointError))]
    [ProtoInclude(12, typeof(CalibrationFitError))]
    public class FitError
    {
    }
}
