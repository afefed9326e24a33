/*
 * Carries a process id plus optional argument text for initialization. Only the watchdog Accept is
 * overridden; a plain service visitor goes through ServiceEvent's Accept and sees this as a
 * ServiceEvent.
 */
using BlueFire.Communication.Interfaces;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services
{
    [System.Serializable]
    public class InitializeEvent : ServiceEvent
    {
        /// <summary>
        /// Json.NET builds the event through this constructor, matching processId to the JSON value
        /// by name because ProcessId has no setter.
        /// </summary>
        [JsonConstructor]
        public InitializeEvent( int processId )
            : base( )
        {
            ProcessId = processId;
        }

        public string Args { get; set; }

        public int ProcessId { get; }

        public override void Accept( IWatchdogServiceEventVisitor visitor )
        {
            visitor.Visit( this );
        }
    }
}
