/*
 * An offset given directly as a stored transform, with one calibration flag for each translation
 * axis and each rotation axis.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Modelling.Components.Offsets
{
    [Serializable]
    public class TransformOffset : Offset
    {
        public BfKey CalibrationParameters { get; set; }
        public bool CalibrateX { get; set; }
        public bool CalibrateY { get; set; }
        public bool CalibrateZ { get; set; }
        public bool CalibrateRx { get; set; }
        public bool CalibrateRy { get; set; }
        public bool CalibrateRz { get; set; }
        public Transform Offset { get; set; }
        /// <summary>
        /// This just exposes the Offset property, so assigning Offset changes the nominal transform
        /// directly.
        /// </summary>
        public override Transform NominalTransform => Offset;
    }
}
