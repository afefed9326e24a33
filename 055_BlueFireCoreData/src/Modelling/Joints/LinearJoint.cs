/*
 * A joint subtype whose tolerance defaults to 0.05, matching the linear position default.
 */
using System;
using BlueFire.Core.Data.Modelling.Components;

namespace BlueFire.Core.Data.Modelling.Joints
{
    [Serializable]
    public class LinearJoint : Joint
    {
        public override double Tolerance { get; set; } = 0.05;
    }
}
