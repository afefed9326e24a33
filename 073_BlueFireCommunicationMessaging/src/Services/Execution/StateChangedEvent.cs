/*
 * Reports execution state as running and paused flags plus the current mode; all three are set
 * after construction.
 */
using System;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using LanreFen.BlueFire.Core.Services.Execution;

namespace BlueFire.Communication.Messaging.Services.Execution
{
    [Serializable]
    public class StateChangedEvent : ExecutionEvent
    {
        public bool IsRunning { get; set; }
        public bool IsPaused { get; set; }
        public ExecutionMode Mode { get; set; }

        public StateChangedEvent()
        {
        }
    }
}
