/*
 * Immutable snapshot of one machine's joint values and, optionally, its tool; ToolId is null when
 * no tool is passed.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Debugging
{
    public struct RobotDebugState
    {
        public RobotDebugState(BfKey machine, JointSet jointValues, BfKey tool = null)
        {
            MachineId = machine;
            ToolId = tool;
            JointValues = jointValues;
        }

        public BfKey MachineId { get; }

        public BfKey ToolId { get; }

        public JointSet JointValues { get; }
    }
}
