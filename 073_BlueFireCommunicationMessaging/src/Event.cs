/*
 * Abstract base for bus messages. It carries an undo flag that defaults to true, a sender, and a
 * get-only Channel that is Service unless a derived constructor passes another.
 */
using LanreFen.BlueFire.Core.Interfaces;
using System;

namespace BlueFire.Communication.Messaging
{
    [Serializable]
    public abstract class Event
    {
        public bool IsUndoable { get; set; } = true;
        public virtual Channel Channel { get; } = Channel.Service;

        protected Event()
        {
        }

        protected Event(Channel channel)
        {
            Channel = channel;
        }

        public SenderComponent Sender { get; set; }
    }
}
