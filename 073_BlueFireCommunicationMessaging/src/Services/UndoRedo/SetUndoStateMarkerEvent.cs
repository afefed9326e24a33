/*
 * Tags the current undo state with a Guid marker. It derives from DataChannelEvent, not
 * ServiceEvent, so it travels with data events.
 */
using System;
using BlueFire.Communication.Messaging.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.UndoRedo
{
    [Serializable]
    public class SetUndoStateMarkerEvent : DataChannelEvent
    {
        [JsonConstructor]
        public SetUndoStateMarkerEvent( Guid marker )
        {
            Marker = marker;
        }

        public Guid Marker { get; set; }
    }
}
