/*
 * Asks to undo back to the state tagged with a marker id.
 */
using System;

namespace BlueFire.Communication.Messaging.Services.UndoRedo
{
    [Serializable]
    public class RequestUndoToMarkerEvent : ServiceEvent
    {
        /// <summary>
        /// The marker is a Guid matched against one set earlier.
        /// </summary>
        public RequestUndoToMarkerEvent( Guid marker )
        {
            Marker = marker;
        }

        public Guid Marker { get; set; }
    }
}
