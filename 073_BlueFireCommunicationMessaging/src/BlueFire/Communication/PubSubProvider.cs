/*
 * Holds one publisher and two subscribers taken from a bus and announces their creation and
 * teardown through events. Create fills all three from the matching BusChannel values before
 * raising OnPubSubCreated. Destroy disposes each one that is set, clears it to null and then
 * raises OnPubSubDestroyed, so a second Destroy call only raises the event again.
 */
using System;
using BlueFire.Communication.Channel.Interfaces;

namespace BlueFire.Communication
{
    public class PubSubProvider : IPubSubProvider
    {
        public IPublisher PrimaryPublisher { get; set; }
        public ISubscriber PrimarySubscriber { get; set; }
        public ISubscriber SecondarySubscriber { get; set; }

        public event EventHandler<EventArgs> OnPubSubCreated;
        public event EventHandler<EventArgs> OnPubSubDestroyed;

        public void Create(IBus bus)
        {
            PrimaryPublisher = bus.GetPublisher(BusChannel.Publisher);
            PrimarySubscriber = bus.GetSubscriber(BusChannel.Primary);
            SecondarySubscriber = bus.GetSubscriber(BusChannel.Secondary);

            OnPubSubCreated?.Invoke(this, EventArgs.Empty);
        }

        public void Destroy()
        {
            PrimaryPublisher?.Dispose();
            PrimaryPublisher = null;

            PrimarySubscriber?.Dispose();
            PrimarySubscriber = null;

            SecondarySubscriber?.Dispose();
            SecondarySubscriber = null;

            OnPubSubDestroyed?.Invoke(this, EventArgs.Empty);
        }
    }
}
