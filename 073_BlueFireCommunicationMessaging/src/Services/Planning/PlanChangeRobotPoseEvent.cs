/*
 * Planning event carrying machine, tool and sensor keys plus a tool transform and a robot joint
 * set. The keys come in as machineId, toolId and sensorId and are stored as Machine, Tool and
 * Sensor.
 */
using Newtonsoft.Json;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using System;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public class PlanChangeRobotPoseEvent : ServiceEvent, IPlanningEvent
    {
        [JsonConstructor]
        public PlanChangeRobotPoseEvent(BfKey machineId, BfKey toolId, BfKey sensorId, Transform toolTransform, JointSet robotJointSet)
        {
            Machine = machineId;
            Tool = toolId;
            Sensor = sensorId;
            ToolTransform = toolTransform;
            RobotJointSet = robotJointSet;
        }

        public BfKey Machine { get; set; }

        public BfKey Tool { get; set; }

        public BfKey Sensor { get; set; }

        public Transform ToolTransform { get; set; }

        public JointSet RobotJointSet { get; set; }
    }
}
