/*
 * Keeps a process-wide registry of publishers and of begin/end broadcast actions keyed by
 * publisher type, so an action can be registered before any matching publisher exists. Registering
 * an action queues it and also applies it to the publishers already known. Constructing a
 * GlobalEventChannel<T> adds its publisher to the registry and replays the queued actions for T
 * onto it, all before the base constructor starts the broadcast. UnRegisterChannel removes the
 * queued actions and the publishers for one type, disposing those publishers' channel providers.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Honeycomb.Sdk.v1_0.Adapter.Events
{
    public static class GlobalEventChannel
    {
        /// <summary>
        /// Publishers enter this list only through GlobalEventChannel&lt;T&gt;'s constructor, which
        /// skips a publisher the list already contains.
        /// </summary>
        public static readonly SafeList<IEventChannelPublisher> GlobalPublishers
            = new SafeList<IEventChannelPublisher>();

        public static readonly SafeList<KeyValuePair<Type, Action<IEventObject, IEventChannel>>>
            GlobalBeginSubscribersWaitingForPublishers = new SafeList
                <KeyValuePair<Type, Action<IEventObject, IEventChannel>>>();

        public static readonly SafeList<KeyValuePair<Type, Action<IEventObject, IEventChannel>>>
            GlobalEndSubscribersWaitingForPublishers = new SafeList
                <KeyValuePair<Type, Action<IEventObject, IEventChannel>>>();

        /// <summary>
        /// Existing publishers are matched with OfType, which includes derived types, but a later
        /// publisher receives the queued action only when its channel type T equals T1 exactly.
        /// </summary>
        public static void RegisterBeginBroadcast<T1>
            (
                Action<IEventObject, IEventChannel> i_Action
            ) where T1 : IEventChannelPublisher
        {
            GlobalBeginSubscribersWaitingForPublishers
                .Add(new KeyValuePair<Type, Action<IEventObject, IEventChannel>>(typeof(T1), i_Action));

            foreach (var r_GlobalPublisher in GlobalPublishers.OfType<T1>())
            {
                r_GlobalPublisher.ChannelProvider.RegisterBeginBroadcast<T1>(i_Action);
            }
        }

        public static void RegisterEndBroadcast<T1>
            (
                Action<IEventObject, IEventChannel> i_Action
            ) where T1 : IEventChannelPublisher
        {
            GlobalEndSubscribersWaitingForPublishers
                .Add(new KeyValuePair<Type, Action<IEventObject, IEventChannel>>(typeof(T1), i_Action));

            foreach (var r_GlobalPublisher in GlobalPublishers.OfType<T1>())
            {
                r_GlobalPublisher.ChannelProvider.RegisterEndBroadcast<T1>(i_Action);
            }
        }

        /// <summary>
        /// Matches use exact runtime types, so publishers whose type derives from T1 are neither
        /// disposed nor removed.
        /// </summary>
        public static void UnRegisterChannel<T1>()
            where T1 : IEventChannelPublisher
        {
            GlobalBeginSubscribersWaitingForPublishers
                .RemoveAll(i_X => i_X.Key == typeof(T1));
            GlobalEndSubscribersWaitingForPublishers
                .RemoveAll(i_X => i_X.Key == typeof(T1));
            // Disposes the channel providers of the T1 publishers that are removed below.
            GlobalPublishers.ForEach(i_X =>
            {
                if (i_X.GetType() == typeof(T1))
                    i_X.ChannelProvider.Dispose();
            });
            GlobalPublishers.RemoveAll(i_X => i_X.GetType() == typeof(T1));
        }
    }

    public class GlobalEventChannel<T> : EventChannel<T> where T : IEventChannelPublisher
    {
        /// <summary>
        /// The registration runs as EventChannel's pre-action, after the adapter is stored and
        /// before StartChannelBroadcast.
        /// </summary>
        public GlobalEventChannel(IEventChannelPublisher i_Adapter)
            : base(i_Adapter, () => RegisterChannel(i_Adapter))
        {
        }

        private static void RegisterChannel(IEventChannelPublisher i_EventChannelPublisher)
        {
            if (!GlobalEventChannel.GlobalPublishers.Contains(i_EventChannelPublisher))
            {
                GlobalEventChannel.GlobalPublishers.Add(i_EventChannelPublisher);

                foreach (var r_Action in GlobalEventChannel
                    .GlobalBeginSubscribersWaitingForPublishers
                    .Where(i_X => i_X.Key == typeof(T)))
                    i_EventChannelPublisher
                        .ChannelProvider
                        .RegisterBeginBroadcast(r_Action.Key, r_Action.Value);

                foreach (var r_Action in GlobalEventChannel
                    .GlobalEndSubscribersWaitingForPublishers
                    .Where(i_X => i_X.Key == typeof(T)))
                    i_EventChannelPublisher
                        .ChannelProvider
                        .RegisterEndBroadcast(r_Action.Key, r_Action.Value);
            }
        }
    }
}
