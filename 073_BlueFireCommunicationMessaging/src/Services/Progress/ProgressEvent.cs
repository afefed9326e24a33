/*
 * Abstract base for progress messages; the process Guid links the open and update events that
 * belong to one process.
 */
using System;

namespace BlueFire.Communication.Messaging.Services.Progress
{
    [Serializable]
    public abstract class ProgressEvent : ServiceEvent
    {
        protected ProgressEvent(Guid processId)
        {
            ProcessId = processId;
        }

        public Guid ProcessId { get; set; }
    }
}
