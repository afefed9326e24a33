/*
 * List event for several keys appended in one step to a named list owned by ItemId.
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
    public class ListRangeAddedEvent : ListChangedEvent
    {
        [JsonConstructor]
        public ListRangeAddedEvent(BfKey itemId, string listName, IEnumerable<BfKey> items, bool isUndoable = true)
            : base(itemId, listName)
        {
            // Kept by reference and not copied; a lazy sequence is enumerated again by every
            // reader.
            Items = items;
            IsUndoable = isUndoable;
        }

        [JsonProperty]
        public IEnumerable<BfKey> Items { get; set; }

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
