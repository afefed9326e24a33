/*
 * Asks for static validation, either of one item by key or with no key set.
 */
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.UI
{
    public class StaticValidationRequestEvent : ServiceEvent
    {
        /// <summary>
        /// With no key, CheckedItemKey is null.
        /// </summary>
        public StaticValidationRequestEvent()
        {
            CheckedItemKey = null;
        }
        public StaticValidationRequestEvent(BfKey checkedItemKey)
        {
            CheckedItemKey = checkedItemKey;
        }
        /// <summary>
        /// Private setter, so the key can only come from a constructor.
        /// </summary>
        public BfKey CheckedItemKey { get; private set; }
    }
}
