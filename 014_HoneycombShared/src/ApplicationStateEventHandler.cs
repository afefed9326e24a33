/*
 * Turns begin/end broadcasts from application-state publishers into two callbacks that carry a
 * value of type T. The constructor registers one begin and one end callback globally. On a begin,
 * the channel is subscribed for T, and the received value goes to OnBeginBroadcast and is stored
 * per channel. The matching end passes that stored value to OnEndBroadcast and drops it. Dispose
 * takes both callbacks back out.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Honeycomb.Sdk.v1_0.Adapter.Application.EventPublishers;
using Honeycomb.Sdk.v1_0.Adapter.Events;

namespace Honeycomb.Shared
{
    public class ApplicationStateEventHandler<T> : IDisposable
    {
        public ApplicationStateEventHandler()
        {
            GlobalEventChannel.RegisterBeginBroadcast<IApplicationStatePublisher>(
                _beginBroadcast = (i_EventSource, i_Channel) =>
                    {
                        // The continuation reads i_Task.Result, so a faulted task rethrows here
                        // and nothing is stored for the channel.
                        i_Channel.Subscribe<T>(
                            this,
                            i_Task =>
                                {
                                    var valueToken = i_Task.Result;
                                    OnBeginBroadcast?.Invoke(valueToken);
                                    // The value is stored after the callback runs, so a throwing
                                    // OnBeginBroadcast leaves no entry and the later end is
                                    // ignored. A repeated begin on one channel overwrites the
                                    // earlier value.
                                    _pendingEvents[i_Channel] = valueToken;
                                    return System.Threading.Tasks.Task.CompletedTask;
                                });
                    });

            GlobalEventChannel.RegisterEndBroadcast<IApplicationStatePublisher>(
                _endBroadcast = (i_EventSource, i_Channel) =>
                    {
                        if (!_pendingEvents.ContainsKey(i_Channel))
                        {
                            return;
                        }

                        var valueToken = _pendingEvents[i_Channel];
                        // A null value can occur only for reference or nullable T; it stays in the
                        // dictionary and no end callback is raised for it.
                        if (valueToken != null)
                        {
                            OnEndBroadcast?.Invoke(valueToken);
                            _pendingEvents.Remove(i_Channel);
                        }
                    });
        }

        public Action<T> OnBeginBroadcast { get; set; }

        public Action<T> OnEndBroadcast { get; set; }

        private readonly Dictionary<IEventChannel, T> _pendingEvents = new Dictionary<IEventChannel, T>();

        /// <summary>
        /// Both delegates are kept so Dispose can find these exact instances in the global lists by
        /// delegate equality.
        /// </summary>
        private readonly Action<IEventObject, IEventChannel> _beginBroadcast;

        private readonly Action<IEventObject, IEventChannel> _endBroadcast;

        /// <summary>
        /// Takes this handler's two callbacks out of the global lists; each publisher already
        /// present gets the callbacks that remain, as a new publisher would.
        /// </summary>
        public void Dispose()
        {
            GlobalEventChannel.GlobalBeginSubscribersWaitingForPublishers.RemoveAll(i_X => i_X.Value == _beginBroadcast);
            GlobalEventChannel.GlobalEndSubscribersWaitingForPublishers.RemoveAll(i_X => i_X.Value == _endBroadcast);
            foreach (var r_Publisher in GlobalEventChannel.GlobalPublishers.OfType<IApplicationStatePublisher>())
            {
                // This clears every registration of this publisher type on the provider and then
                // re-adds the ones still listed globally. Other handlers' callbacks therefore
                // survive, while this one's is gone.
                r_Publisher.ChannelProvider.UnRegisterBeginBroadcast<IApplicationStatePublisher>();
                r_Publisher.ChannelProvider.UnRegisterEndBroadacast<IApplicationStatePublisher>();
                foreach (var r_Action in GlobalEventChannel.GlobalBeginSubscribersWaitingForPublishers.Where(i_X => i_X.Key == typeof(IApplicationStatePublisher)))
                    r_Publisher.ChannelProvider.RegisterBeginBroadcast(r_Action.Key, r_Action.Value);
                foreach (var r_Action in GlobalEventChannel.GlobalEndSubscribersWaitingForPublishers.Where(i_X => i_X.Key == typeof(IApplicationStatePublisher)))
                    r_Publisher.ChannelProvider.RegisterEndBroadcast(r_Action.Key, r_Action.Value);
            }
        }
    }
}
