using System;
using BlueFire.Core.Data.Fitting;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Calibrations
{
    /// <summary>
    /// Adds orientation statistics next to the FitResult figures. Correlation shows how strongly
    /// the solved parameters depend on each other.
    /// </summary>
    [Serializable]
    public class CalibrationResult : FitResult
    {
        public double OrientationRms { get; set; }
        public double OrientationAvg { get; set; }
        public double OrientationMax { get; set; }

        public JointSet RangeOfMotion { get; set; }

        /// <summary>
        /// Gets or sets the correlation matrix of the parameters
        /// </summary>
        public CorrelationMatrix Correlation { get; set; }
    }
}
