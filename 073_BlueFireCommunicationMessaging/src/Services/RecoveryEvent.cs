using System;
using BlueFire.Communication.Interfaces;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services
{
    /// <summary>
    /// The cast makes the visitor handle this as a plain ServiceEvent, so no recovery-specific
    /// overload is chosen.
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
            visitor.Visit( (ServiceEvent)this );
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
