/*
 * An offset subtype for a joint that carries a calibration key and a get-only nominal transform.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Modelling.Components.Offsets
{
    [Serializable]
    public class JointOffset : Offset
    {
        public BfKey CalibrationParameters { get; set; }
        public override Transform NominalTransform { get; }
    }
}
