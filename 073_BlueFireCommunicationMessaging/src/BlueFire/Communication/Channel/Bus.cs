/*
 * Bus hands out publisher and subscriber endpoints on numbered channels of a MessageHub looked up
 * by name. A publisher passes events to the hub, which runs the matching handlers synchronously. A
 * publisher can also hold back data events and later send them wrapped in one CompositeEvent. The
 * hub keeps subscriptions in a list that is replaced rather than changed in place, so Publish
 * iterates a snapshot without holding the lock while handlers run.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BlueFire.Communication.Channel.Interfaces;
using BlueFire.Communication.Messaging;
using BlueFire.Communication.Messaging.Data;
using Common.Logging;

namespace BlueFire.Communication.Channel
{
    /// <summary>
    /// The in-process event bus. Every Bus with the same name is a connection to one shared
    /// MessageHub, so components of one process that open the same bus talk to each other.
    /// </summary>
    public class Bus : IBus
    {
        public const string DefaultName = "BlueFire";

        private readonly MessageHub _hub;

        public Bus() : this(DefaultName)
        {
        }

        public Bus(string name)
        {
            Name = name;
            // A null name makes Get throw, since Dictionary keys cannot be null.
            _hub = MessageHub.Get(name);
        }

        public string Name { get; }

        public IPublisher GetPublisher(int channel) => new Publisher(_hub, channel);

        public ISubscriber GetSubscriber(int channel) => new Subscriber(_hub, channel);

        internal sealed class Publisher : IPublisher
        {
            private readonly MessageHub _hub;
            private readonly int _channel;
            /// <summary>
            /// Null means events are sent at once; a non-null list, even an empty one, means data
            /// events are being held.
            /// </summary>
            private List<Event> _accumulated;

            public Publisher(MessageHub hub, int channel)
            {
                _hub = hub;
                _channel = channel;
            }

            public string Key { get; } = Guid.NewGuid().ToString();

            public void Publish(Event data)
            {
                if (data == null) return;
                // Only DataEvent instances are held; other events still go out immediately and can
                // reach subscribers before earlier held data.
                if (_accumulated != null && data is DataEvent)
                {
                    _accumulated.Add(data);
                    return;
                }
                _hub.Publish(_channel, data);
            }

            public void AccumulateDataEvents()
            {
                // Calling this again while already holding keeps the existing list, so held events
                // are not lost.
                _accumulated = _accumulated ?? new List<Event>();
            }

            public void Release()
            {
                // The list is detached first so the endpoint leaves holding mode; for example,
                // three held DataEvents go out as one CompositeEvent of three, and with none held
                // nothing is sent.
                var events = _accumulated;
                _accumulated = null;
                if (events != null && events.Count > 0)
                    _hub.Publish(_channel, new CompositeEvent(events));
            }

            public void Dispose()
            {
                // Disposing flushes held events rather than dropping them.
                Release();
            }
        }

        internal sealed class Subscriber : ISubscriber
        {
            private readonly MessageHub _hub;
            private readonly int _channel;

            public Subscriber(MessageHub hub, int channel)
            {
                _hub = hub;
                _channel = channel;
            }

            public void Subscribe<T>(Action<T> handler) where T : Event
            {
                // The hub calls this wrapper only for messages whose runtime type equals T, so the
                // cast succeeds; passing this as owner lets Dispose remove every handler added
                // through this subscriber.
                _hub.Subscribe(_channel, typeof(T), message => handler((T)message), this);
            }

            public void Dispose()
            {
                _hub.Unsubscribe(this);
            }
        }
    }
    /// <summary>
    /// A named in-process message hub: a message goes to the handlers subscribed on the
    /// publisher's channel for exactly its type, synchronously on the publishing thread, in
    /// subscription order; a failing handler is logged and skipped.
    /// </summary>
    public sealed class MessageHub
    {
        /// <summary>
        /// Get never removes entries, so a hub and its subscriptions stay for the life of the
        /// process.
        /// </summary>
        private static readonly Dictionary<string, MessageHub> Hubs = new Dictionary<string, MessageHub>();
        private static readonly ILog Logger = LogManager.GetLogger<MessageHub>();
        private readonly object _lock = new object();
        /// <summary>
        /// Subscribe and Unsubscribe assign a new list instead of mutating this one, so a list
        /// captured by Publish never changes while it is being iterated.
        /// </summary>
        private List<(int Channel, Type Type, Action<object> Handler, object Owner)> _subscriptions =
            new List<(int, Type, Action<object>, object)>();

        private MessageHub()
        {
        }

        /// <summary>
        /// The hub of that name, made on first use.
        /// </summary>
        public static MessageHub Get(string name)
        {
            lock (Hubs)
            {
                if (!Hubs.TryGetValue(name, out var hub))
                    Hubs[name] = hub = new MessageHub();
                return hub;
            }
        }

        public void Subscribe(int channel, Type type, Action<object> handler, object owner)
        {
            lock (_lock)
                _subscriptions = _subscriptions.Concat(new[] { (channel, type, handler, owner) }).ToList();
        }

        public void Unsubscribe(object owner)
        {
            lock (_lock)
                _subscriptions = _subscriptions.Where(s => s.Owner != owner).ToList();
        }

        public void Publish(int channel, object message)
        {
            List<(int Channel, Type Type, Action<object> Handler, object Owner)> subscriptions;
            // Only the reference read is locked, so a handler may subscribe or unsubscribe without
            // deadlock; the change applies from the next Publish.
            lock (_lock)
                subscriptions = _subscriptions;
            // Types must match exactly: a handler subscribed for a base type does not receive
            // derived events.
            foreach (var s in subscriptions.Where(s => s.Channel == channel && s.Type == message.GetType()))
            {
                try
                {
                    s.Handler(message);
                }
                catch (Exception e)
                {
                    // After logging, the loop goes on to the remaining handlers.
                    Logger.Error($"Handler of {message.GetType().Name} failed", e);
                }
            }
        }
    }
}
