/*
 * Gives a Kuka arm pose as three flags, three turn counts and a step list used as its unique code.
 * ToString prints the pose compactly. IsLinearMotionPossible says whether a straight move to
 * another pose is allowed: the other pose must also be Kuka, all three flags must match, and each
 * turn count may differ by no more than one.
 */
using LanreFen.BlueFire.Core.Data.Motion;
using LanreFen.BlueFire.Core.Math;
using System;
using System.Collections.Generic;

namespace BlueFire.Core.Data.Machines.Configurations
{
    /// <summary>
    /// short hand description of the robot position for a kuka robot.
    /// </summary>
    [Serializable]
    public class KukaConfiguration : Configuration
    {

        #region Attributes

        public override RobotType Type => RobotType.KUKA;

        #endregion

        #region Optional Elements
        public bool FlipNoFlip { get; set; }

        public bool UpDown { get; set; }

        public bool FrontBack { get; set; }

        public int TurnJt1 { get; set; }

        public int TurnJt4 { get; set; }

        public int TurnJt6 { get; set; }

        public List<int> JointSetStep { get; set; }

        #endregion

        /// <summary>
        /// Hands out the JointSetStep list itself, not a copy; it is null until set.
        /// </summary>
        public override List<int> UniqueCode => JointSetStep;

        #region Methods

        public override string ToString()
        {
            string flipNoFlip = FlipNoFlip ? "F" : "N";
            string upDown = UpDown ? "U" : "D";
            string frontBack = FrontBack ? "T" : "B";
            // Example: flip false, up true, front false, turns -1, 0, 2 gives 'N U B, -1, 0, 2',
            // quotes included.
            return $"'{flipNoFlip} {upDown} {frontBack}, {TurnJt1}, {TurnJt4}, {TurnJt6}'";
        }

        #endregion

        public override bool IsLinearMotionPossible(IConfiguration otherConfiguration)
        {
            // A Fanuc configuration or null fails this cast and returns false, so poses of
            // different types never allow linear motion.
            var configuration = otherConfiguration as KukaConfiguration;
            if (configuration == null)
            {
                return false;
            }

            if (FlipNoFlip != configuration.FlipNoFlip)
            {
                return false;
            }

            if (UpDown != configuration.UpDown)
            {
                return false;
            }

            if (FrontBack != configuration.FrontBack)
            {
                return false;
            }

            // Since the counts are integers, the 1.000001 threshold accepts a difference of at
            // most one. For example, 0 against -1 passes, but 0 against 2 does not.
            if (BfMath.Abs(TurnJt1 - configuration.TurnJt1) > 1.000001)
            {
                return false;
            }

            if (BfMath.Abs(TurnJt4 - configuration.TurnJt4) > 1.000001)
            {
                return false;
            }

            if (BfMath.Abs(TurnJt6 - configuration.TurnJt6) > 1.000001)
            {
                return false;
            }
            return true;
        }
    }
}
