/*
 * Sync request and reply on the data channel: each instance gets a new SyncId, names the component
 * that must answer, and becomes a reply once it is marked processed.
 */
using System;
using BlueFire.Communication.Messaging.Data;

namespace BlueFire.Communication.Messaging
{
    [Serializable]
    public class SyncEvent : DataChannelEvent
    {
        public SyncEvent(SenderComponent responseSender)
        {
            SyncId = Guid.NewGuid();
            ResponseSender = responseSender;
        }

        public Guid SyncId { get; set; }
        public SenderComponent ResponseSender { get; set; }

        public bool WasProcessed { get; set; }

        /// <summary>
        /// Returns true only for a reply: it must be processed, carry the given SyncId, and have a
        /// Sender equal to componentToAwait by ==.
        /// </summary>
        public bool CheckIsAwaitedResponse(Guid syncId, SenderComponent componentToAwait)
        {
            if (!WasProcessed)
            {
                return false;
            }

            return Equals(SyncId, syncId) && componentToAwait == Sender;
        }
    }
}
