/*
 * Asks the planning component to initialize, carrying a cancellation token.
 */
using System;
using System.Threading;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public class InitializePlanningComponentEvent : ServiceEvent
    {
        public readonly CancellationToken CancellationToken;

        public InitializePlanningComponentEvent(CancellationToken token)
        {
            CancellationToken = token;
        }

        /// <summary>
        /// Without a token, chains to CancellationToken.None, a token that is never cancelled.
        /// </summary>
        public InitializePlanningComponentEvent() : this(CancellationToken.None)
        {
        }
    }
}
