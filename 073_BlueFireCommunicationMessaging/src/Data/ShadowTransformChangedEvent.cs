/*
 * Never-undoable data event for an item's shadow transform.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    [Serializable]
    public class ShadowTransformChangedEvent : DataEvent
    {
        public ShadowTransformChangedEvent(BfKey itemId, Transform transform) : base(itemId)
        {
            // Both OldTransform and Transform start as the given transform.
            OldTransform = transform;
            Transform = transform;
            IsUndoable = false;
        }

        public Transform OldTransform { get; set; }
        public Transform Transform { get; set; }

        /// <summary>
        /// The hash uses only the item and the type, so two such events for one item are Equal.
        /// </summary>
        public override int GetHashCode() => ItemId.GetHashCode()*23 + GetType().GetHashCode();

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
