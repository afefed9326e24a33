/*
 * Plain record of when a fit was taken and its RMS, average and maximum values, with no logic of
 * its own.
 */
using System;
using BlueFire.Core.Data.Calibrations;

namespace BlueFire.Core.Data.Fitting
{
    [Serializable]
    public class FitResult
    {
        #region Ctor

        #endregion Ctor

        public DateTime TimeStamp { get; set; }
        public double Rms { get; set; }
        public double Avg { get; set; }
        public double Max { get; set; }
    }
}
