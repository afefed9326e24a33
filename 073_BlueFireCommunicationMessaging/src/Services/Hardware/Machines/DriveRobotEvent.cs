/*
 * Commands a machine to move with the given motion parameters, either to a Cartesian Transform or
 * to a JointSet.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Motion;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Hardware.Machines
{
    [System.Serializable]
    public class DriveRobotEvent: ServiceEvent
    {
        /// <summary>
        /// Cartesian target: JointSet keeps its type's default, so handlers must check which target
        /// was filled.
        /// </summary>
        public DriveRobotEvent(Transform transform, BfKey machineId, IMotionParameters parameters)
        {
            Transform = transform;
            MachineId = machineId;
            MotionParameters = parameters;
        }

        /// <summary>
        /// Joint-space target: Transform keeps its type's default value.
        /// </summary>
        public DriveRobotEvent(JointSet jointSet, BfKey machineId, IMotionParameters parameters)
        {
            JointSet = jointSet;
            MachineId = machineId;
            MotionParameters = parameters;
        }

        public Transform Transform { get; set; }
        public JointSet JointSet { get; set; }
        public BfKey MachineId { get; set; }
        public IMotionParameters MotionParameters { get; set; }
    }
}
