/*
 * Describes a Fanuc arm pose by three flags and three turn counts, plus a step list that serves as
 * its unique code. ToString prints the pose compactly. IsLinearMotionPossible allows a straight
 * move only to another Fanuc configuration whose three flags all match and whose turn counts each
 * differ by at most one.
 */
using LanreFen.BlueFire.Core.Data.Motion;
using LanreFen.BlueFire.Core.Math;
using System;
using System.Collections.Generic;

namespace BlueFire.Core.Data.Machines.Configurations
{
    /// <summary>
    /// short hand description of the robot position for a fanuc robot.
    /// </summary>
    [Serializable]
    public class FanucConfiguration : Configuration
    {

        #region Attributes

        public override RobotType Type => RobotType.FANUC;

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
        /// Returns the JointSetStep list itself, not a copy, or null when it was never set.
        /// </summary>
        public override List<int> UniqueCode => JointSetStep;

        #region Methods

        public override string ToString()
        {
            string flipNoFlip = FlipNoFlip ? "F" : "N";
            string upDown = UpDown ? "U" : "D";
            string frontBack = FrontBack ? "T" : "B";
            // Example: flip true, up false, front true, turns 0, 1, -1 gives 'F D T, 0, 1, -1',
            // with the single quotes included.
            return $"'{flipNoFlip} {upDown} {frontBack}, {TurnJt1}, {TurnJt4}, {TurnJt6}'";
        }
        #endregion

        public override bool IsLinearMotionPossible(IConfiguration otherConfiguration)
        {
            // A configuration of any other type, or null, becomes null here and is rejected.
            var configuration = otherConfiguration as FanucConfiguration;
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

            // The turn counts are integers, so the 1.000001 limit admits only differences of 0 or
            // ±1. For example, 2 against 3 passes, but 2 against 4 fails.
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
