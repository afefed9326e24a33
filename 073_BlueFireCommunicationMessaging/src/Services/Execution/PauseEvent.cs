/*
 * Data-free execution event asking for execution to pause.
 */
using System;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Execution
{
    [System.Serializable]
    public class PauseEvent : ExecutionEvent
    {
        public PauseEvent()
        {
        }
    }
}
