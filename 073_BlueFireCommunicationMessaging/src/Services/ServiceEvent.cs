/*
 * Base for most events in this set, adding double dispatch for two visitor kinds and a type-name
 * ToString.
 */
using System;
using BlueFire.Communication.Interfaces;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services
{
    [System.Serializable]
    public class ServiceEvent : Event
    {
        /// <summary>
        /// Virtual so subclasses can override and pass themselves with their own static type; here
        /// the visitor receives a ServiceEvent.
        /// </summary>
        public virtual void Accept( IServiceEventVisitor visitor )
        {
            visitor.Visit( this );
        }

        public virtual void Accept( IWatchdogServiceEventVisitor visitor )
        {
            visitor.Visit( this );
        }

        /// <summary>
        /// Uses the runtime type, so a subclass without its own ToString shows its own name, e.g.
        /// [SERVICEEVENT]:, tab, "NotifyAliveEvent".
        /// </summary>
        public override string ToString()
        {
            return "[SERVICEEVENT]:\t\"" + GetType().Name + "\"";
        }
    }
}
