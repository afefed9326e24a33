/*
 * Data event recording that a named simulation property of an item changed from OldValue to
 * NewValue. The full constructor is undoable by default, while the short form leaves OldValue null
 * and is never undoable. It has a single ManualResetEventSlim, SimulationResetObj, which starts
 * null and can be assigned afterwards.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;
using System.Threading;

namespace BlueFire.Communication.Messaging.Data
{
    [Serializable]
    public class SimPropertyChangedEvent : DataEvent
    {
        [JsonConstructor]
        public SimPropertyChangedEvent(BfKey itemId, string propertyName, object oldValue, object newValue, bool isUndoable = true) : base(itemId)
        {
            PropertyName = propertyName;
            OldValue = oldValue;
            NewValue = newValue;
            IsUndoable = isUndoable;
            SimulationResetObj = null;
        }
        public SimPropertyChangedEvent(BfKey itemId, string propertyName, object newValue)
            : base(itemId)
        {
            PropertyName = propertyName;
            OldValue = null;
            NewValue = newValue;
            // The short form is never undoable because no old value is recorded.
            IsUndoable = false;
            SimulationResetObj = null;
        }

        public string PropertyName { get; set; }

        public object OldValue { get; set; }

        public object NewValue { get; set; }

        public ManualResetEventSlim SimulationResetObj { get; set; }

        /// <summary>
        /// Two changes to the same property of the same item hash alike, and so are Equal through
        /// DataEvent whatever their values; a null PropertyName throws here.
        /// </summary>
        public override int GetHashCode() => ItemId.GetHashCode()*23 + PropertyName.GetHashCode();

        /// <summary>
        /// Visitors handle this in the general DataEvent visit; there is no separate
        /// simulation-property overload.
        /// </summary>
        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);

        public override string ToString()
        {
            // Shows only the item and the property name, not the values.
            return $"[DATAEVENT]:\t\"{GetType().Name}\"\tId: \"{ItemId}\"\tPropertyName: \"{PropertyName}\"";
        }
    }
}
