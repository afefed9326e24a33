/*
 * Bundles a joint set with a Cartesian transform, optionally tagged with machine and tool keys.
 * The two state properties are settable, but MachineId and ToolId can only be set by the
 * constructors. Overloads that omit the keys leave them at their default value.
 */
using LanreFen.BlueFire.Core.Data;

namespace LanreFen.BlueFire.Core.Math
{
    public class Pose
    {
        public Pose(JointSet jointState, Transform posState, BfKey machineId)
        {
            PosState = posState;
            JointState = jointState;
            MachineId = machineId;
        }

        public Pose(JointSet jointState, Transform posState, BfKey machineId, BfKey toolId)
        {
            PosState = posState;
            JointState = jointState;
            MachineId = machineId;
            ToolId = toolId;
        }


        public Pose(JointSet jointState, Transform posState)
        {
            PosState = posState;
            JointState = jointState;
        }

        public Transform PosState { get; set; } 
        public JointSet JointState { get; set; }
        public BfKey MachineId { get; }
        public BfKey ToolId { get; }
    }
}
