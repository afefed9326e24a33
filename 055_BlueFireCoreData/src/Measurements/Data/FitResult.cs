using System;
using System.Collections.Generic;

namespace BlueFire.Core.Data.Measurements.Data
{
    /// <summary>
    /// This type has the same name as BlueFire.Core.Data.Fitting.FitResult but is a separate type
    /// that adds Success and the distance map.
    /// </summary>
    public class FitResult
    {
        /// <summary>
        /// Success and the statistics are independent; a false result may still carry values.
        /// </summary>
        public bool Success { get; set; }
        public DateTime TimeStamp { get; set; }
        public double Rms { get; set; }
        public double Avg { get; set; }
        public double Max { get; set; }

        /// <summary>
        /// not serializable. Is used as measured from tracker
        /// </summary>
        public Dictionary<Guid, double> NominalToActualDistance { get; set; }
    }
}
