using System;

namespace BlueFire.Core.Data.Machines
{
    /// <summary>
    /// Robot for all kinematics
    /// </summary>
    [Serializable]
    public class Robot : BaseRobotWithTool
    {
    }
}
