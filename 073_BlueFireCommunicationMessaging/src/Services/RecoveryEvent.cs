using System;
using BlueFire.Communication.Interfaces;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services
{
    /// <summary>
    /// The visitor handles this as a plain ServiceEvent; there is no recovery-specific
    /// overload.
    /// </summary>
    [System.Serializable]
    public class RecoveryEvent : ServiceEvent
    {
        [JsonConstructor]
        public RecoveryEvent( string projectToRecover )
        {
            this.ProjectToRecover = projectToRecover;
        }

        public string ProjectToRecover { get; }

        public override void Accept( IServiceEventVisitor visitor )
        {
            visitor.Visit( this );
        }

        /// <summary>
        /// Leaves ProjectToRecover out of the log text.
        /// </summary>
        public override string ToString()
        {
            return "[SERVICEEVENT]:\t\"" + GetType().Name + "\"";
        }
    }
}
