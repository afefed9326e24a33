/*
 * Announces a new ExecutionMode, set through Mode after the empty constructor.
 */
using System;
using LanreFen.BlueFire.Core.Services.Execution;

namespace BlueFire.Communication.Messaging.Services.Execution
{
    [Serializable]
    public class ExecutionModeChangedEvent : ExecutionEvent
    {
        public ExecutionMode Mode { get; set; }

        public ExecutionModeChangedEvent()
        {
        }
    }
}
