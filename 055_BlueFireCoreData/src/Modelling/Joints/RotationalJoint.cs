/*
 * A joint subtype whose tolerance defaults to 0.005, matching the rotational position default in
 * JointToleranceSetting.
 */
using System;
using BlueFire.Core.Data.Modelling.Components;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Modelling.Joints
{
    [Serializable]
    public class RotationalJoint : Joint
    {
        public override double Tolerance { get; set; } = 0.005;
    }
}
