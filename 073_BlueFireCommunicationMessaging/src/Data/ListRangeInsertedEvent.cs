/*
 * List event for several keys inserted in one step into a named list owned by ItemId, with a
 * single Index for the whole group.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace BlueFire.Communication.Messaging.Data
{
    /// <summary>
    /// This event supports multiple inserts at once.
    /// </summary>
    [Serializable]
    public class ListRangeInsertedEvent : ListChangedEvent
    {
        [JsonConstructor]
        public ListRangeInsertedEvent(BfKey itemId, string listName, IEnumerable<BfKey> items, int index, bool isUndoable = true)
            : base(itemId, listName)
        {
            // Kept by reference and not copied; a lazy sequence is enumerated again by every
            // reader.
            Items = items;
            // Index has a setter, so it can be adjusted after the event is built.
            Index = index;
            IsUndoable = isUndoable;
        }

        [JsonProperty]
        public IEnumerable<BfKey> Items { get; set; }

        [JsonProperty]
        public int Index { get; set; }

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
