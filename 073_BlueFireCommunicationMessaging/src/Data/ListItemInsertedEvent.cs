/*
 * List event for one key inserted at Index into a named list owned by the item in ItemId.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    [Serializable]
    public class ListItemInsertedEvent : ListChangedEvent
    {
        [JsonConstructor]
        public ListItemInsertedEvent(BfKey itemId, string listName, BfKey item, int index, bool isUndoable = true) : base(itemId,
            listName)
        {
            Item = item;
            Index = index;
            IsUndoable = isUndoable;
        }

        [JsonProperty]
        public BfKey Item { get; }

        /// <summary>
        /// Index has a setter, so it can be changed after construction while Item cannot.
        /// </summary>
        [JsonProperty]
        public int Index { get; set; }

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
