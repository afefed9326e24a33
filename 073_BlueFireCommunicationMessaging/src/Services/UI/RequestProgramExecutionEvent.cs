/*
 * Carries the kind of program execution command requested.
 */
using BlueFire.Core.Data.Programs;
using BlueFire.Core.Data.Programs.Commands;

namespace BlueFire.Communication.Messaging.Services.UI
{
    public class RequestProgramExecutionEvent : ServiceEvent
    {
        public ProgramExecutionCommandType CommandType { get; set; }
    }
}
