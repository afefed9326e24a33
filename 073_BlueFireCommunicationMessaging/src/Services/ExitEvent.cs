/*
 * Carries the id of an exiting process. Both Accept overrides pass this typed as ExitEvent, so
 * each visitor kind gets its most specific matching Visit overload at compile time.
 */
using BlueFire.Communication.Interfaces;

namespace BlueFire.Communication.Messaging.Services
{
    [System.Serializable]
    public class ExitEvent : ServiceEvent
    {
        public ExitEvent( int processId )
        {
            ProcessId = processId;
        }

        /// <summary>
        /// Get-only, so after construction it holds exactly the value given to the constructor.
        /// </summary>
        public int ProcessId { get; }

        public override void Accept( IServiceEventVisitor visitor )
        {
            visitor.Visit( this );
        }

        public override void Accept( IWatchdogServiceEventVisitor visitor )
        {
            visitor.Visit( this );
        }
    }
}
