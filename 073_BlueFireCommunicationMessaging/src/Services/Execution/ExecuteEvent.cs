/*
 * Asks execution to run the command keyed by CommandId.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Execution
{
    [Serializable]
    public class ExecuteEvent : ExecutionEvent
    {
        public BfKey CommandId { get; set; }
        /// <summary>
        /// Starts as true, so it stays set unless a sender clears it.
        /// </summary>
        public bool ContinueProgram { get; set; } = true;

        public ExecuteEvent()
        {
        }
    }
}
