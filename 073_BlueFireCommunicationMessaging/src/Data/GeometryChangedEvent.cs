using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    /// <summary>
    /// Sent when geometry that was already part of the scene changes.
    /// </summary>
    [Serializable]
    public class GeometryChangedEvent : DataEvent
    {
        public GeometryChangedEvent(BfKey itemId) : base(itemId)
        {
            IsUndoable = false;
        }

        /// <summary>
        /// Visitors handle this in the general DataEvent visit; there is no
        /// geometry-specific overload.
        /// </summary>
        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
