using LanreFen.BlueFire.Core.Data.Motion;
using System.Collections.Generic;
using System;

namespace BlueFire.Core.Data.Machines.Configurations
{
    /// <summary>
    /// short hand description of the robot position. can also be derived from joint state
    /// </summary>
    [Serializable]
    public abstract class Configuration : IConfiguration
    {

        #region Attributes

        /// <summary>
        /// Subclasses override this with their vendor type; the base reports Unknown.
        /// </summary>
        public virtual RobotType Type { get; } = RobotType.Unknown;
        #endregion

        /// <summary>
        /// Tells whether a linear move can join this configuration to another without a
        /// configuration change.
        /// </summary>
        public abstract bool IsLinearMotionPossible(IConfiguration otherConfiguration);
        /// <summary>
        /// A list used to tell configurations apart; subclasses return their joint step list.
        /// </summary>
        public virtual List<int> UniqueCode { get; }
    }
}
