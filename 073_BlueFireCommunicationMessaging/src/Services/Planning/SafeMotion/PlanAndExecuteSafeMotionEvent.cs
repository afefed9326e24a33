using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Motion;
using BlueFire.Core.Data.Programs.Motions;
using LanreFen.BlueFire.Core.Math;
using System.Threading;

namespace BlueFire.Communication.Messaging.Services.Planning.SafeMotion
{
    /// <summary>
    /// Event to plan and if successful, execute safe motion.
    /// </summary>
    [Serializable]
    public class PlanAndExecuteSafeMotionEvent : SafeMotionEvent
    {
        /// <summary>
        /// Starts empty, so the token-only constructor yields an event with no motion data.
        /// </summary>
        public List<SafeMotionData> SafeMotionData { get; private set; } = new List<SafeMotionData>();

        /// <summary>
        /// A public field, while its neighbours are properties.
        /// </summary>
        public bool ConsiderJointTolerancesAtStart;

        public PlanAndExecuteSafeMotionEvent(
            Guid safeMotionId,
            SafeMotionData safeMotionData,
            bool considerJointTolerancesAtStart,
            CancellationToken token)
            : base(safeMotionId)
        {
            // The single-data constructor always leaves exactly one entry in the list.
            SafeMotionData.Add(safeMotionData);
            ConsiderJointTolerancesAtStart = considerJointTolerancesAtStart;
            CancellationToken = token;
        }

        /// <summary>
        /// Callers must fill SafeMotionData themselves; tolerances at start are off.
        /// </summary>
        public PlanAndExecuteSafeMotionEvent(
            Guid safeMotionId,
            CancellationToken token)
            : base(safeMotionId)
        {
            ConsiderJointTolerancesAtStart = false;
            CancellationToken = token;
        }

        /// <summary>
        /// Initializes a new instance of <see cref="PlanAndExecuteSafeMotionEvent"/> class.
        /// </summary>
        /// <param name="machine">Machine to use.</param>
        /// <param name="toolId">Tool to use.</param>
        /// <param name="endTransform">End pose of motion.</param>
        /// <param name="parameters">Parameters to use.</param>
        /// <param name="considerJointTolerancesAtStart">If true, allow motion to start with joints within joint tolerance of joint limis</param>
        public PlanAndExecuteSafeMotionEvent(
            BfKey machine,
            BfKey toolId,
            JointSet startJointSet,
            Transform endTransform,
            IMotionParameters parameters,
            bool considerJointTolerancesAtStart)
            : this(Guid.NewGuid(), new Communication.Messaging.Services.Planning.SafeMotion.SafeMotionData(
                   machine, toolId, startJointSet, endTransform, parameters), considerJointTolerancesAtStart,
                CancellationToken.None)
        {
        }

        /// <summary>
        /// Initializes a new instance of <see cref="PlanAndExecuteSafeMotionEvent"/> class.
        /// </summary>
        /// <param name="machine">Machine to use.</param>
        /// <param name="toolId">Tool to use.</param>
        /// <param name="endJointSet">End pose of motion.</param>
        /// <param name="parameters">Parameters to use.</param>
        /// <param name="considerJointTolerancesAtStart">If true, allow motion to start with joints within joint tolerance of joint limis</param>
        public PlanAndExecuteSafeMotionEvent(
            BfKey machine,
            BfKey toolId,
            JointSet startJointSet,
            JointSet endJointSet,
            IMotionParameters parameters,
            bool considerJointTolerancesAtStart)
            : this(Guid.NewGuid(), new Communication.Messaging.Services.Planning.SafeMotion.SafeMotionData(
                   machine, toolId, startJointSet, endJointSet, parameters), considerJointTolerancesAtStart,
                CancellationToken.None)
        {
        }

        public CancellationToken CancellationToken { get; private set; }
    }
}
