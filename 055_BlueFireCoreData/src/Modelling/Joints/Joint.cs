/*
 * An abstract base for joints that holds everything a joint model needs: its offset, calibration
 * flags paired with torsional elasticity, zero offset and gear ratio values, its couplings,
 * position limits, motion limits, backlash and axis type. The current position is held in
 * JointValue. Each subclass must supply a tolerance, and LinearJoint and RotationalJoint give it
 * different defaults.
 */
using System;
using System.Collections.Generic;
using BlueFire.Core.Data.Interfaces;
using BlueFire.Core.Data.Modelling.Components.Offsets;
using BlueFire.Core.Data.Modelling.Joints.Couplings;
using BlueFire.Core.Data.Primitives;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Modelling.Joints
{
    [Serializable]
    public abstract class Joint : Item, IRelevantForPlanning
    {
        public JointOffset Offset { get; set; }

        #region Calibration

        public bool CalibrateTorsionalElasticityX { get; set; }
        public bool CalibrateTorsionalElasticityY { get; set; }
        public bool CalibrateTorsionalElasticityZ { get; set; }
        public double TorsionalElasticityX { get; set; }
        public double TorsionalElasticityY { get; set; }
        public double TorsionalElasticityZ { get; set; }

        public bool CalibrateZeroOffset { get; set; }
        public double ZeroOffset { get; set; }
        #endregion
        /// <summary>
        /// This starts as an empty list, so a new joint has no couplings rather than a null list.
        /// </summary>
        public List<Coupling> Couplings { get; set; } = new List<Coupling>();
        /// <summary>
        /// The nominal limits have fixed defaults, the upper one being π; MinLimit and MaxLimit are
        /// separate properties that start at 0 and are not derived from these.
        /// </summary>
        public double NominalMinLimit { get; set; } = -1.3788101090755203;
        public double NominalMaxLimit { get; set; } = System.Math.PI;
        public double MinLimit { get; set; }
        public double MaxLimit { get; set; }
        public double MaxVelocity { get; set; }
        public double MaxAcceleration { get; set; }
        public double MaxDeceleration { get; set; }
        public bool IsExternal { get; set; }
        public double JointValue { get; set; }
        public bool CalibrateGearRatio { get; set; }
        public double GearRatio { get; set; }
        public double Backlash { get; set; }

        public Axis AxisType { get; set; }

        /// <summary>
        /// This is abstract so that each joint kind carries its own default: 0.05 for LinearJoint
        /// and 0.005 for RotationalJoint.
        /// </summary>
        public abstract double Tolerance { get; set; }
    }
}
