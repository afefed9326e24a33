/*
 * Asks for a motion path to be executed under a safe-motion id, with an optional cancellation
 * token.
 */
using BlueFire.Core.Data.Programs.Motions;
using System;
using System.Collections.Generic;
using System.Threading;

namespace BlueFire.Communication.Messaging.Services.Planning.SafeMotion
{
    [Serializable]
    public class ExecuteSafeMotionEvent : SafeMotionEvent
    {
        public ExecuteSafeMotionEvent(Guid safeMotionId, List<Motion> path) :
            base(safeMotionId)
        {
            Path = path;
            // The two-argument form uses CancellationToken.None. The token has a private setter,
            // so it cannot change after construction.
            CancellationToken = CancellationToken.None;
        }

        public ExecuteSafeMotionEvent(Guid safeMotionId, List<Motion> path, CancellationToken token) :
            base(safeMotionId)
        {
            Path = path;
            CancellationToken = token;
        }

        public List<Motion> Path { get; set; }
        public CancellationToken CancellationToken { get; private set; }
    }
}
