using System;
using BlueFire.Communication.Messaging;

namespace BlueFire.Communication.Channel.Interfaces
{
    /// <summary>
    /// Channel numbers of a bus: one publishing channel and the primary/secondary subscriber
    /// channels (the secondary carries the high-volume point data).
    /// </summary>
    public static class BusChannel
    {
        public const int Publisher = 0;
        public const int Primary = 0;
        public const int Secondary = 1;
    }

    /// <summary>
    /// A connection to the event bus; publishers and subscribers are endpoints on one channel.
    /// </summary>
    public interface IBus
    {
        IPublisher GetPublisher(int channel);
        ISubscriber GetSubscriber(int channel);
    }

    public interface IPublisher : IDisposable
    {
        /// <summary>
        /// Identifies this publisher endpoint.
        /// </summary>
        string Key { get; }

        void Publish(Event data);

        /// <summary>
        /// From now on data events are held back until Release sends them as one CompositeEvent.
        /// </summary>
        void AccumulateDataEvents();

        void Release();
    }

    public interface ISubscriber : IDisposable
    {
        /// <summary>
        /// Calls the handler for every event of type T published on this subscriber's channel.
        /// </summary>
        void Subscribe<T>(Action<T> handler) where T : Event;
    }

    public interface IPubSubProvider
    {
        IPublisher PrimaryPublisher { get; set; }
        ISubscriber PrimarySubscriber { get; set; }
        ISubscriber SecondarySubscriber { get; set; }
        event EventHandler<EventArgs> OnPubSubCreated;
        event EventHandler<EventArgs> OnPubSubDestroyed;
        void Create(IBus bus);
        void Destroy();
    }
}
