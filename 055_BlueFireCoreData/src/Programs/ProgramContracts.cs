using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Motion;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Programs
{
    /// <summary>
    /// A robot program, the unit a validation run checks.
    /// </summary>
    [Serializable]
    public class Program : Item
    {
    }
}

namespace BlueFire.Core.Data.Programs.Commands
{
    public enum TaskState
    {
    }

    public enum ProgramExecutionCommandType
    {
    }
}

namespace BlueFire.Core.Data.Programs.Motions
{
    /// <summary>
    /// A motion of a machine to a joint target.
    /// </summary>
    [Serializable]
    public abstract class Motion
    {
        public JointSet JointTarget { get; set; }

        public BfKey Machine { get; set; }
    }

    [Serializable]
    public class JointMotion : Motion
    {
        public IJointMotionParameters Parameters { get; set; }
    }

    [Serializable]
    public class LinearMotion : Motion
    {
        public ILinearMotionParameters Parameters { get; set; }
    }
}
