/*
 * Abstract base for data-channel events about one item, identified by ItemId, that carry an undo
 * flag and dispatch to an IDataEventVisitor. Subclasses set IsUndoable and override Accept so that
 * the visitor overload for their own type is chosen. Several subclasses override GetHashCode, and
 * Equals here relies on it.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    [Serializable]
    public abstract class DataEvent : DataChannelEvent
    {
        [JsonConstructor]
        protected DataEvent(BfKey key, bool isUndoable = true)
        {
            ItemId = key;
            IsUndoable = isUndoable;
        }

        [JsonProperty]
        public BfKey ItemId { get; set; }

        public override Channel Channel => Channel.Data;

        public virtual T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);

        /// <summary>
        ///  Assumes unchanging hashcode.
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override bool Equals(object obj)
        {
            var other = obj as DataEvent;
            // Equal exactly when the other object is a DataEvent with the same hash code, whatever
            // its other fields hold.
            return other != null && GetHashCode() == other.GetHashCode();
        }

        public override string ToString()
        {
            return $"[DATAEVENT]:\t\"{GetType().Name}\"\tId: \"{ItemId}\"";
        }
    }
}
