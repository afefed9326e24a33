/*
 * List event recording that key Item moved from OldIndex to NewIndex within a named list owned by
 * ItemId.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    [Serializable]
    public class ListItemMovedEvent : ListChangedEvent
    {
        [JsonConstructor]
        public ListItemMovedEvent(BfKey itemId, string listName, BfKey item, int oldIndex, int newIndex, bool isUndoable = true)
            : base(itemId, listName)
        {
            Item = item;
            OldIndex = oldIndex;
            NewIndex = newIndex;
            // Overrides the true set by the base constructor.
            IsUndoable = isUndoable;
        }

        /// <summary>
        /// All three values have setters, so they can be changed after construction.
        /// </summary>
        [JsonProperty]
        public BfKey Item { get; set; }

        [JsonProperty]
        public int OldIndex { get; set; }

        [JsonProperty]
        public int NewIndex { get; set; }

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
