/*
 * A coupling links its owner to another joint by key; JointCoupling adds a ratio that can be
 * calibrated, and LoopCoupling adds nothing.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Core.Data.Modelling.Joints.Couplings
{
    [Serializable]
    public abstract class Coupling : Item
    {
        public BfKey CoupledJoint { get; set; }
    }

    [Serializable]
    public class JointCoupling : Coupling
    {
        public BfKey CalibrationParameters { get; set; }
        public bool CalibrateRatio { get; set; }
        public double Ratio { get; set; }
    }

    [Serializable]
    public class LoopCoupling : Coupling
    {
    }
}
