/*
 * Configuration for the Restricted robot type that holds only a joint step array. Its unique code
 * is built from that array, and asking it about linear motion always throws NotSupportedException.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Data.Motion;

namespace BlueFire.Core.Data.Machines.Configurations
{
    [Serializable]
    public class RestrictedConfiguration : Configuration
    {
        #region Attributes
        public override RobotType Type => RobotType.Restricted;

        public int[] JointSetStep { get; set; }




        #endregion

        /// <summary>
        /// Builds a new list on every call. A null JointSetStep makes ToList throw.
        /// </summary>
        public override List<int> UniqueCode => JointSetStep.ToList();

        public override bool IsLinearMotionPossible(IConfiguration otherConfiguration)
        {
            throw new NotSupportedException();
        }
    }
}
