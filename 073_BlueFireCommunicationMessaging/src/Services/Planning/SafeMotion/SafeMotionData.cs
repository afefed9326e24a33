/*
 * Holds the inputs for a safe motion: a machine, a tool, a start joint set, an end given as a
 * joint set, a transform or both, and motion parameters. It turns these into motion objects.
 * StartMotion and EndMotion build new motions on each call from the current property values,
 * choosing the motion kind from the runtime type of MotionParameters.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Motion;
using BlueFire.Core.Data.Programs.Motions;
using LanreFen.BlueFire.Core.Math;
using Motion = BlueFire.Core.Data.Programs.Motions.Motion;

namespace BlueFire.Communication.Messaging.Services.Planning.SafeMotion
{
    public class SafeMotionData
    {
        public SafeMotionData(
            BfKey machine,
            BfKey tool,
            JointSet startJointSet,
            JointSet endJointSet,
            Transform endTransform,
            IMotionParameters parameters)
        {
            Machine = machine;
            Tool = tool;
            StartJointSet = startJointSet;
            EndJointSet = endJointSet;
            EndTransform = endTransform;
            MotionParameters = parameters;
        }

        /// <summary>
        /// Chains to the full constructor with a null EndTransform.
        /// </summary>
        public SafeMotionData(
            BfKey machine,
            BfKey tool,
            JointSet startJointSet,
            JointSet endJointSet,
            IMotionParameters parameters)
            : this(machine, tool, startJointSet, endJointSet, null, parameters)
        {
            Machine = machine;
            Tool = tool;
            StartJointSet = startJointSet;
            EndJointSet = endJointSet;
            MotionParameters = parameters;
        }

        /// <summary>
        /// Does not chain to another constructor, so EndJointSet stays null when the end is given
        /// only as a transform.
        /// </summary>
        public SafeMotionData(
            BfKey machine,
            BfKey tool,
            JointSet startJointSet,
            Transform endTransform,
            IMotionParameters parameters)
        {
            Machine = machine;
            Tool = tool;
            StartJointSet = startJointSet;
            EndTransform = endTransform;
            MotionParameters = parameters;
        }

        public BfKey Machine { get; set; }

        public BfKey Tool { get; set; }

        public JointSet StartJointSet { get; set; }

        public JointSet EndJointSet { get; set; }

        public Transform EndTransform { get; set; }

        public IMotionParameters MotionParameters { get; set; }

        /// <summary>
        /// Always builds a joint motion. If MotionParameters does not implement
        /// IJointMotionParameters, the as cast leaves Parameters null.
        /// </summary>
        public JointMotion StartMotion()
        {
            var startMotion = new JointMotion
            {
                JointTarget = StartJointSet,
                Machine = Machine,
                Parameters = MotionParameters as IJointMotionParameters
            };
            return startMotion;
        }

        public Motion EndMotion()
        {
            // Linear parameters select a LinearMotion. Any other parameters yield a JointMotion
            // whose Parameters is null unless they implement IJointMotionParameters. Both kinds
            // target EndJointSet.
            var endMotion = MotionParameters as ILinearMotionParameters;
            if (endMotion != null)
            {
                return new LinearMotion()
                {
                    JointTarget = EndJointSet,
                    Machine = Machine,
                    Parameters = endMotion
                };
            }

            // Also reached when MotionParameters is null, since the as cast above then returns
            // null.
            return new JointMotion
            {
                JointTarget = EndJointSet,
                Machine = Machine,
                Parameters = MotionParameters as IJointMotionParameters
            };
        }
    }
}
