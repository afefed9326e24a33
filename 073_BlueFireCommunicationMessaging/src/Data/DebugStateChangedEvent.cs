/*
 * Data event reporting that an item gained, lost or changed its debug pointer, with
 * HasDebugPointer holding the new state.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    /// <summary>
    /// Sent if the "DebugPointer" was added/deleted/changed from an item.
    /// </summary>
    [Serializable]
    public class DebugStateChangedEvent : DataEvent
    {
        [JsonConstructor]
        public DebugStateChangedEvent(BfKey itemId, bool hasDebugPointer) : base(itemId)
        {
            HasDebugPointer = hasDebugPointer;
            // Replaces the true default from the base constructor, so this event is never
            // undoable.
            IsUndoable = false;
        }
        [JsonProperty]
        public bool HasDebugPointer { get; }

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
