/*
 * Serializable list of Event objects; EventLogger.Load returns one, filled from a log file or left
 * empty when reading fails.
 */
using System;
using System.Collections.Generic;
using BlueFire.Communication.Messaging;

namespace BlueFire.Communication.Logging
{
    /// <summary>
    /// List of logged events.
    /// </summary>
    [Serializable]
    public class EventLog : List<Event>
    {
        public EventLog() { }

        public EventLog(List<Event> events) : base(events)
        {
        }
    }
}
