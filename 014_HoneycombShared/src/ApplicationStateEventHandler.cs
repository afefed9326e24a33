using System;
using System.Collections.Generic;
using Honeycomb.Sdk.v1_0.Adapter.Application.EventPublishers;
using Honeycomb.Sdk.v1_0.Adapter.Events;

namespace Honeycomb.Shared
{
    public class ApplicationStateEventHandler<T> : IDisposable
    {
        public ApplicationStateEventHandler()
        {
            GlobalEventChannel.RegisterBeginBroadcast<IApplicationStatePublisher>(
                (i_EventSource, i_Channel) =>
                    {
                        i_Channel.Subscribe<T>(
                            this,
                            i_Task =>
                                {
                                    var valueToken = i_Task.Result;
                                    OnBeginBroadcast?.Invoke(valueToken);
                                    _pendingEvents[i_Channel] = valueToken;
                                    return System.Threading.Tasks.Task.CompletedTask;
                                });
                    });

            GlobalEventChannel.RegisterEndBroadcast<IApplicationStatePublisher>(
                (i_EventSource, i_Channel) =>
                    {
                        if (!_pendingEvents.ContainsKey(i_Channel))
                        {
                            return;
                        }

                        var valueToken = _pendingEvents[i_Channel];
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

        public void Dispose()
        {
            GlobalEventChannel.RegisterBeginBroadcast<IApplicationStatePublisher>(
                (i_EventSource, i_Channel) => { i_Channel.Unsubscribe<T>(this); });
        }
    }
}
