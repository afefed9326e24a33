/*
 * Never-undoable data event marking that the dependencies of the item in ItemId changed.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    [Serializable]
    public class DependencyChanged : DataEvent
    {
        [JsonConstructor]
        public DependencyChanged(BfKey itemId) : base(itemId)
        {
            IsUndoable = false;
        }

        /// <summary>
        /// Depends only on the item and the type, so two DependencyChanged events for one item are
        /// Equal.
        /// </summary>
        public override int GetHashCode() => ItemId.GetHashCode()*23 + GetType().GetHashCode();

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
