/*
 * List event for replacing OldItem with NewItem at Index in a named list owned by ItemId.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    [Serializable]
    public class ListItemSetEvent : ListChangedEvent
    {
        /// <summary>
        /// The parameters arrive as oldItem and then newItem, so passing them the other way round
        /// swaps the two properties.
        /// </summary>
        [JsonConstructor]
        public ListItemSetEvent(BfKey itemId, string listName, BfKey oldItem, BfKey newItem, int index, bool isUndoable = true)
            : base(itemId, listName)
        {
            NewItem = newItem;
            OldItem = oldItem;
            Index = index;
            // Overrides the true set by the base constructor.
            IsUndoable = isUndoable;
        }

        [JsonProperty]
        public BfKey NewItem { get; set; }

        [JsonProperty]
        public BfKey OldItem { get; set; }

        [JsonProperty]
        public int Index { get; set; }

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
