/*
 * An offset built from four modified Denavit-Hartenberg parameters, each paired with a flag that
 * marks it for calibration.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Modelling.Components.Offsets
{
    [Serializable]
    public class DhModifiedOffset : Offset
    {
        public BfKey CalibrationParameters { get; set; }
        public bool CalibrateA { get; set; }
        public double A { get; set; }
        public bool CalibrateAlpha { get; set; }
        public double Alpha { get; set; }
        public bool CalibrateD { get; set; }
        public double D { get; set; }
        public bool CalibrateTheta { get; set; }
        public double Theta { get; set; }
        /// <summary>
        /// This is rebuilt on every read from the current values, passed to the factory in the
        /// order Alpha, A, D, Theta, so edits to the parameters take effect at once.
        /// </summary>
        public override Transform NominalTransform => Transform.CreateFromModifiedDh(Alpha, A, D, Theta);
    }
}
