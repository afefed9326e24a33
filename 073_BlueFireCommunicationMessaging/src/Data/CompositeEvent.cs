/*
 * Data-channel event that bundles several events into one message, whose text form lists each
 * contained event on its own line.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace BlueFire.Communication.Messaging.Data
{
    /// <summary>
    ///  Event that groups several events.
    /// </summary>
    [Serializable]
    public class CompositeEvent : DataChannelEvent
    {
        [JsonConstructor]
        public CompositeEvent(IEnumerable<Event> events)
        {
            Events = events;
        }

        [JsonProperty]
        public IEnumerable<Event> Events { get; set; }

        public override string ToString()
        {
            var result = string.Empty;
            foreach (var @event in Events)
            {
                // Each event's ToString is followed by a newline, so two events give two lines
                // plus a trailing newline; a null Events throws.
                result = result + @event + Environment.NewLine;
            }

            return result;
        }
    }
}
