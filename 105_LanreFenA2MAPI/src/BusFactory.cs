using System;
using System.Linq;
using BlueFire.Communication.Channel;
using BlueFire.Communication.Channel.Interfaces;
using Common.Logging;
using Google.Protobuf;

namespace BlueFire.API.Common
{
    /// <summary>
    /// Opens the buses a component is started with.
    /// </summary>
    public interface IBusFactory
    {
        IBus Create(string[] args);

        /// <summary>
        /// The hardware bus, or null when the arguments name none.
        /// </summary>
        IHwBus CreateHw(string[] args);
    }

    /// <summary>
    /// The bus that carries the hardware servers' protobuf messages.
    /// </summary>
    public interface IHwBus
    {
        IHwPublisher GetPublisher();
        IHwSubscriber GetSubscriber();
    }

    public interface IHwPublisher : IDisposable
    {
        void Publish<T>(T message) where T : IMessage;
    }

    public interface IHwSubscriber : IDisposable
    {
        void Subscribe<T>(Action<T> handler) where T : IMessage;
    }

    /// <summary>
    /// Reads the bus names from the start arguments: "--bus NAME" (or --bus=NAME) names the main
    /// bus, default Bus.DefaultName; "--hwbus NAME" names a hardware bus, none without it. Both
    /// are the in-process hubs of those names.
    /// </summary>
    public class BusFactory : IBusFactory
    {
        private readonly ILog _logger;

        public BusFactory(ILog logger)
        {
            _logger = logger;
        }

        public IBus Create(string[] args)
        {
            var name = GetArgument(args, "--bus") ?? Bus.DefaultName;
            _logger?.Info($"Opening bus {name}");
            return new Bus(name);
        }

        public IHwBus CreateHw(string[] args)
        {
            var name = GetArgument(args, "--hwbus");
            if (name == null)
                return null;
            _logger?.Info($"Opening hardware bus {name}");
            return new HwBus(name);
        }

        private static string GetArgument(string[] args, string option)
        {
            if (args == null)
                return null;
            for (var i = 0; i < args.Length; i++)
            {
                if (args[i].StartsWith(option + "=", StringComparison.OrdinalIgnoreCase))
                    return args[i].Substring(option.Length + 1);
                if (string.Equals(args[i], option, StringComparison.OrdinalIgnoreCase) && i + 1 < args.Length)
                    return args[i + 1];
            }
            return null;
        }
    }

    /// <summary>
    /// In-process hardware bus: one channel of the MessageHub "hw/NAME".
    /// </summary>
    public class HwBus : IHwBus
    {
        private readonly MessageHub _hub;

        public HwBus(string name)
        {
            _hub = MessageHub.Get("hw/" + name);
        }

        public IHwPublisher GetPublisher() => new Publisher(_hub);

        public IHwSubscriber GetSubscriber() => new Subscriber(_hub);

        private sealed class Publisher : IHwPublisher
        {
            private readonly MessageHub _hub;

            public Publisher(MessageHub hub)
            {
                _hub = hub;
            }

            public void Publish<T>(T message) where T : IMessage
            {
                if (message != null)
                    _hub.Publish(0, message);
            }

            public void Dispose()
            {
            }
        }

        private sealed class Subscriber : IHwSubscriber
        {
            private readonly MessageHub _hub;

            public Subscriber(MessageHub hub)
            {
                _hub = hub;
            }

            public void Subscribe<T>(Action<T> handler) where T : IMessage
            {
                _hub.Subscribe(0, typeof(T), message => handler((T)message), this);
            }

            public void Dispose()
            {
                _hub.Unsubscribe(this);
            }
        }
    }
}
