/*
 * Data-free execution event asking for a switch to running mode.
 */
using System;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Execution
{
    [System.Serializable]
    public class SwitchToRunningModeEvent : ExecutionEvent
    {
        public SwitchToRunningModeEvent()
        {
        }
    }
}
