/*
 * Routes typed events between publishers and subscribers on one channel tied to an adapter.
 * Subscribe files handler factories in a two-level map from event type to subscriber key to a bag
 * of handlers. Publish and PublishAsync look up the event's exact type, skip the sender's own
 * handlers, invoke every other handler with the event data task and gather the returned tasks. The
 * constructor starts the adapter's channel broadcast. Dispose first waits for Publish's background
 * work, then stops the broadcast, then clears every subscription. The subscription map is made of
 * concurrent collections, and the background task list is locked on every access.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Events
{
    /// <summary>
    /// T only serves as the channel's type key: GetChannelType returns typeof(T), and that is what
    /// StartChannelBroadcast, StopChannelBroadcast and the log calls receive.
    /// </summary>
    public class EventChannel<T> : IDisposable, IEventChannel where T : IEventChannelPublisher
    {
        /// <summary>
        /// The publisher that owns this channel; its ChannelProvider is told when the channel
        /// starts and stops, and it must also implement IEventObject because both of those calls
        /// cast it.
        /// </summary>
        private readonly IEventChannelPublisher _adapter;

        /// <summary>
        /// The optional pre-action runs after the adapter is stored but before
        /// StartChannelBroadcast, so whatever it sets up is in place when the broadcast starts;
        /// GlobalEventChannel registers the publisher and its queued begin/end actions there. An
        /// adapter that is not an IEventObject makes the cast throw InvalidCastException after the
        /// pre-action has already run.
        /// </summary>
        public EventChannel
            (
                IEventChannelPublisher i_Adapter,
                Action i_PreAction = null
            )
        {
            _adapter = i_Adapter;
            i_PreAction?.Invoke();

            _adapter.ChannelProvider.StartChannelBroadcast
                (GetChannelType(), (IEventObject)_adapter, this);
        }

        public Type GetChannelType()
        {
            return typeof(T);
        }

        private const string FailedToAddSubscribersExceptionMessage
            = "EventChannel: Failed to add subscribers!";

        /// <summary>
        /// Runs PublishAsync's work and its ContinueWhenAll continuations, and its creation options
        /// are passed to the faulted tasks built through FromException.
        /// </summary>
        private readonly TaskFactory _factory
            = new TaskFactory();

        /// <summary>
        /// Holds the tasks started by Publish so that Dispose can wait for them.
        /// </summary>
        private readonly List<Task> _backgroundTasks
            = new List<Task>();

        /// <summary>
        /// Returns at once; the lookup and the handler calls run on a task started by _factory. The
        /// returned task does not fault because of a handler: once every handler task has finished,
        /// its result is the array of those tasks, each possibly faulted, and it is null when no
        /// handler other than the sender's was found. Example: A has two handlers and B one for
        /// TEvent; publishing with sender A yields an array holding one task, B's.
        /// </summary>
        public Task<Task[]> PublishAsync<TEvent>
            (
                object i_Sender,
                Task<TEvent> i_EventDataTask
            )
        {
            var r_TaskCompletionSource = new TaskCompletionSource<Task[]>();

            _factory
                .StartNew(() =>
                {
                    // The lookup uses the exact TEvent, so handlers subscribed for a base type or
                    // interface of the event are not reached.
                    var r_EventType = typeof(TEvent);

                    if (_hub
                        .ContainsKey(r_EventType))
                    {
                        ConcurrentDictionary<object, ConcurrentBag<object>> r_Subscribers;

                        if (_hub
                            .TryGetValue(r_EventType, out r_Subscribers))
                        {
                            if (r_Subscribers.Count > 0)
                            {
                                // Takes a snapshot of the subscriber keys so entries added or
                                // removed while publishing do not disturb the query. The sender is
                                // compared by reference and left out, and keys removed since the
                                // snapshot are dropped by ContainsKey.
                                var r_Tasks = new ConcurrentBag<Task>(
                                            new ConcurrentBag<object>(r_Subscribers.Keys)
                                                .Where(i_P => i_P != i_Sender
                                                    && r_Subscribers.ContainsKey(i_P))
                                                .Select(
                                                    i_P => new
                                                    {
                                                        Failed = !r_Subscribers
                                                            .TryGetValue(i_P,
                                                                out ConcurrentBag<object>
                                                                    r_EventHandlerTaskFactory),
                                                        EventHandlerTaskFactories = r_EventHandlerTaskFactory
                                                    })
                                                .SelectMany(i_P =>
                                                {
                                                    // If a subscriber's bag disappeared between
                                                    // ContainsKey and TryGetValue, one faulted task is
                                                    // added in place of its handlers, so the failure
                                                    // appears in the result array instead of aborting
                                                    // the publish.
                                                    if (i_P.Failed)
                                                    {
                                                        var r_TaskCompletionSourceHandler
                                                            = new TaskCompletionSource<Task>();
                                                        r_TaskCompletionSourceHandler
                                                            .SetException(new Exception(FailedToGetEventHandlerTaskFactoriesExceptionMessage));

                                                        return new ConcurrentBag<Task>(new[]
                                                            {r_TaskCompletionSourceHandler.Task});
                                                    }
                                                    return new ConcurrentBag<Task>(
                                                        i_P.EventHandlerTaskFactories
                                                            .Select(i_Q =>
                                                            {
                                                                try
                                                                {
                                                                    // Each stored object is cast back to the
                                                                    // Func<Task<TEvent>, Task> that Subscribe<TEvent>
                                                                    // accepted under the same event type key. It is
                                                                    // invoked with the one shared event data task, so
                                                                    // every handler awaits the same Task<TEvent>.
                                                                    return
                                                                        (
                                                                            (Func
                                                                                    <
                                                                                        Task<TEvent>,
                                                                                            Task
                                                                                    >
                                                                                )i_Q
                                                                        )
                                                                        .Invoke(i_EventDataTask);
                                                                }
                                                                catch (Exception ex)
                                                                {
                                                                    // A handler that throws before returning a task
                                                                    // becomes an already faulted task, so one failing
                                                                    // handler does not stop the remaining ones from
                                                                    // being invoked.
                                                                    return _factory
                                                                        .FromException<object>(ex);
                                                                }
                                                            })
                                                        );
                                                }))
                                                .ToArray();

                                // Reached when every subscriber is the sender itself or was
                                // removed after the snapshot.
                                if (r_Tasks.Length == 0)
                                {
                                    Log(i_Sender, "No known subscribers", r_EventType);
                                    r_TaskCompletionSource.SetResult(null);
                                }
                                else
                                {
                                    // ContinueWhenAll passes the finished handler tasks to
                                    // SetResult, completing the returned task with them whether
                                    // they succeeded or faulted.
                                    _factory.ContinueWhenAll(r_Tasks, r_TaskCompletionSource.SetResult);
                                }
                            }
                            else
                            {
                                Log(i_Sender, "No known subscribers", r_EventType);
                                r_TaskCompletionSource.SetResult(null);
                            }
                        }
                        else
                        {
                            Log(i_Sender, "No known subscribers", r_EventType);
                            r_TaskCompletionSource.SetResult(null);
                        }
                    }
                    else
                    {
                        Log(i_Sender, "No known subscribers", r_EventType);
                        r_TaskCompletionSource.SetResult(null);
                    }
                });

            return r_TaskCompletionSource.Task;
        }

        /// <summary>
        /// Fire-and-forget: the caller gets no task, and handler failures surface only as a fault
        /// of the tracked background task. Dispose waits for any of these tasks still running.
        /// </summary>
        public void Publish<TEvent>
            (
                object i_Sender,
                Task<TEvent> i_EventDataTask
            )
        {
            // The List is not synchronized by itself, so every access takes its lock; completed
            // tasks are dropped so the list does not keep growing.
            lock (_backgroundTasks)
            {
                _backgroundTasks.RemoveAll(i_X => i_X.IsCompleted);
                _backgroundTasks
                    .Add(Task.Run(() => ProcessSynchronous(i_Sender, i_EventDataTask)));
            }
        }

        /// <summary>
        /// Builds the handler tasks the same way as PublishAsync, then blocks its thread-pool
        /// thread in Task.WaitAll until every handler task ends. A faulted handler makes WaitAll
        /// throw an AggregateException, which faults the background task started by Publish; with
        /// an empty array WaitAll returns at once.
        /// </summary>
        private void ProcessSynchronous<TEvent>
            (
                object i_Sender,
                Task<TEvent> i_EventDataTask
            )
        {
            var r_EventType = typeof(TEvent);

            if (_hub.ContainsKey(r_EventType))
            {
                if (_hub.TryGetValue(r_EventType, out ConcurrentDictionary<object, ConcurrentBag<object>> r_Subscribers))
                {
                    if (r_Subscribers.Count > 0)
                    {
                        var r_TaskQuery = new ConcurrentBag<object>(r_Subscribers.Keys)
                            .Where(i_P => i_P != i_Sender
                                && r_Subscribers.ContainsKey(i_P))
                            .Select(
                                i_P => new
                                {
                                    Failed = !r_Subscribers
                                        .TryGetValue(i_P, out ConcurrentBag<object>
                                            r_EventHandlerTaskFactory),
                                    EventHandlerTaskFactories = r_EventHandlerTaskFactory
                                })
                            .SelectMany(i_P =>
                            {
                                if (i_P.Failed)
                                {
                                    var r_TaskCompletionSourceHandler
                                        = new TaskCompletionSource<Task>();
                                    r_TaskCompletionSourceHandler
                                        .SetException(new Exception(FailedToGetEventHandlerTaskFactoriesExceptionMessage));
                                    return new ConcurrentBag<Task>(new[] { r_TaskCompletionSourceHandler.Task });
                                }

                                var result = new ConcurrentBag<Task>(i_P.EventHandlerTaskFactories
                                    .Select(i_Q =>
                                    {
                                        try
                                        {
                                            return
                                                (
                                                    (Func
                                                        <
                                                            Task<TEvent>,
                                                            Task
                                                        >
                                                    )i_Q
                                                ).Invoke(i_EventDataTask);
                                        }
                                        catch (Exception ex)
                                        {
                                            return _factory.FromException<object>(ex);
                                        }
                                    }));
                                return result;
                            });

                        var r_Tasks = new ConcurrentBag<Task>(r_TaskQuery).ToArray();

                        if (!r_Tasks.Any())
                        {
                            Log(i_Sender, "No known subscribers", r_EventType);
                        }

                        Task.WaitAll(r_Tasks);
                    }
                    else
                    {
                        Log(i_Sender, "No known subscribers", r_EventType);
                    }
                }
                else
                {
                    Log(i_Sender, "No known subscribers", r_EventType);
                }
            }
            else
            {
                // "Subscribers not found" means nothing was ever subscribed for this event type;
                // the other branches log "No known subscribers" when the type is known but no
                // other subscriber's handler runs.
                Log(i_Sender, "Subscribers not found", r_EventType);
            }
        }

        /// <summary>
        /// Collects the handler tasks like ProcessSynchronous but, instead of blocking, hands the
        /// finished array to the supplied completion source through a ContinueWhenAll continuation;
        /// the returned Action is null.
        /// </summary>
        private Action Process<TEvent>(object i_Sender, TaskCompletionSource<Task[]> i_TaskCompletionSource, Task<TEvent> i_EventDataTask)
        {
            var r_EventType = typeof(TEvent);

            if (_hub.ContainsKey(r_EventType))
            {
                if (_hub.TryGetValue(r_EventType, out ConcurrentDictionary<object, ConcurrentBag<object>> r_Subscribers))
                {
                    if (r_Subscribers.Count > 0)
                    {
                        var r_TaskQuery = new ConcurrentBag<object>(r_Subscribers.Keys)
                            .Where(i_P => i_P != i_Sender && r_Subscribers.ContainsKey(i_P))
                            .Select(i_P => new { Failed = !r_Subscribers.TryGetValue(i_P, out ConcurrentBag<object> r_EventHandlerTaskFactory), EventHandlerTaskFactories = r_EventHandlerTaskFactory })
                            .SelectMany(i_P =>
                            {
                                if (i_P.Failed)
                                {
                                    var r_TaskCompletionSourceHandler = new TaskCompletionSource<Task>();
                                    r_TaskCompletionSourceHandler.SetException(new Exception(FailedToGetEventHandlerTaskFactoriesExceptionMessage));
                                    return new ConcurrentBag<Task>(new[] { r_TaskCompletionSourceHandler.Task });
                                }

                                var result = new ConcurrentBag<Task>(
                                    i_P.EventHandlerTaskFactories
                                        .Select(i_Q =>
                                        {
                                            try
                                            {
                                                return ((Func<Task<TEvent>, Task>)i_Q).Invoke(i_EventDataTask);
                                            }
                                            catch (Exception ex)
                                            {
                                                return _factory.FromException<object>(ex);
                                            }
                                        }));
                                return result;
                            });

                        var r_Tasks = new ConcurrentBag<Task>(r_TaskQuery).ToArray();

                        if (!r_Tasks.Any())
                        {
                            Log(i_Sender, "No known subscribers", r_EventType);
                        }

                        _factory.ContinueWhenAll(r_Tasks, i_TaskCompletionSource.SetResult);
                    }
                    else
                    {
                        Log(i_Sender, "No known subscribers", r_EventType);
                    }
                }
                else
                {
                    Log(i_Sender, "No known subscribers", r_EventType);
                }
            }
            else
            {
                Log(i_Sender, "Subscribers not found", r_EventType);
            }

            i_TaskCompletionSource.SetResult(null);
            return null;
        }

        /// <summary>
        /// Adds a handler factory under the sender key for TEvent, creating the event-type
        /// dictionary and the sender's bag on first use. There is no duplicate check: a sender that
        /// subscribes twice has both handlers in one bag, and both run on each publish. When a
        /// concurrent call wins the race between a ContainsKey check and the following TryAdd, this
        /// method throws rather than retrying. For example, two threads subscribing to a new event
        /// type at the same moment can make the slower one throw with the failed-to-add-subscribers
        /// message.
        /// </summary>
        public void Subscribe<TEvent>
            (
                object i_Sender,
                Func<Task<TEvent>, Task> i_EventHandlerTaskFactory
            )
        {
            var r_EventType = typeof(TEvent);

            if (_hub.ContainsKey(r_EventType))
            {
                if (_hub.TryGetValue(r_EventType,
                    out ConcurrentDictionary<object, ConcurrentBag<object>>
                        r_Subscribers))
                {
                    if (r_Subscribers.ContainsKey(i_Sender))
                    {
                        if (r_Subscribers
                            .TryGetValue(i_Sender
                                , out ConcurrentBag<object>
                                    r_EventHandlerTaskFactory))
                        {
                            r_EventHandlerTaskFactory.Add(i_EventHandlerTaskFactory);
                        }
                        else
                        {
                            throw new Exception(FailedToGetEventHandlerTaskFactoriesExceptionMessage);
                        }
                    }
                    else
                    {
                        var r_concurrentBag
                            = new ConcurrentBag<object>();

                        // The bag is added empty and filled right after, so a publish running in
                        // between may find this subscriber with no handlers yet.
                        if (r_Subscribers.TryAdd(i_Sender, r_concurrentBag))
                        {
                            r_concurrentBag.Add(i_EventHandlerTaskFactory);
                        }
                        else
                        {
                            throw new Exception(FailedToAddEventHandlerTaskFactoriesExceptionMessage);

                        }
                    }
                }
                else
                {
                    throw new Exception(FailedToGetSubscribersExceptionMessage);
                }
            }
            else
            {
                var r_ConcurrentDictionary = new ConcurrentDictionary<object, ConcurrentBag<object>>();

                if (_hub.TryAdd(r_EventType, r_ConcurrentDictionary))
                {
                    var r_concurrentBag = new ConcurrentBag<object>();

                    if (r_ConcurrentDictionary.TryAdd(i_Sender, r_concurrentBag))
                        r_concurrentBag.Add(i_EventHandlerTaskFactory);
                    else
                    {
                        throw new Exception(FailedToAddEventHandlerTaskFactoriesExceptionMessage);
                    }
                }
                else
                {
                    throw new Exception(FailedToAddSubscribersExceptionMessage);
                }
            }
        }

        /// <summary>
        /// Drops every subscription for every event type at once; r_TotalSubscribers counts the
        /// event-type entries removed, not subscribers or handlers.
        /// </summary>
        public void Unsubscribe()
        {
            var r_TotalSubscribers = _hub.Count;
            _hub.Clear();
            Log(_adapter, $"Unsubscribed ({r_TotalSubscribers}) subscribers", GetChannelType());
        }

        /// <summary>
        /// The order matters. First the snapshot is taken under the lock that Publish uses, and
        /// still-running background tasks are awaited so their handlers finish while subscriptions
        /// still exist. Then the broadcast is stopped with the same arguments the constructor gave
        /// StartChannelBroadcast, and only then is the hub cleared. Tasks that Publish starts after
        /// the snapshot are not awaited.
        /// </summary>
        public void Dispose()
        {
            Log(_adapter, "Disposing", GetChannelType());

            Task[] r_PendingTasks;
            lock (_backgroundTasks)
            {
                r_PendingTasks = _backgroundTasks.ToArray();
            }
            // Only unfinished tasks are counted for the log, but WaitAll receives the whole
            // snapshot; tasks that have already completed return from it at once.
            var r_BackgroundTasks = r_PendingTasks
                .Count(i_X => !i_X.IsCompleted);
            if (r_BackgroundTasks > 0)
            {
                Log(_adapter, $"Waiting for {r_BackgroundTasks} episodes to complete", GetChannelType());
                // A faulted background task makes WaitAll throw; that is caught so the broadcast
                // is still stopped and the hub is cleared.
                try
                {
                    Task.WaitAll(r_PendingTasks);
                }
                catch (AggregateException)
                {
                }
                Log(_adapter, "Episodes are complete", GetChannelType());
            }

            _adapter.ChannelProvider.StopChannelBroadcast(GetChannelType(), (IEventObject)_adapter, this);
            Unsubscribe();
        }

        private const string FailedToRemoveEventHandlerTaskFactories
            = "EventChannel: Failed to remove event handler task factories!";

        private const string FailedToAddEventHandlerTaskFactoriesExceptionMessage
            = "EventChannel: Failed to add event handler task factories!";

        private const string FailedToGetEventHandlerTaskFactoriesExceptionMessage
            = "EventChannel: Failed to get event handler task factories!";

        private const string FailedToGetSubscribersExceptionMessage
            = "EventChannel: Failed to get subscribers!";

        /// <summary>
        /// Removes all of the sender's handlers for TEvent at once; a single handler cannot be
        /// removed on its own. An unknown event type is only logged, while a sender that never
        /// subscribed to a known type makes this throw. The per-type dictionary stays in the hub
        /// even when it becomes empty, so later publishes take the Count == 0 path.
        /// </summary>
        public void Unsubscribe<TEvent>(object i_Sender)
        {
            var r_EventType = typeof(TEvent);
            if (_hub.ContainsKey(r_EventType))
            {
                if (_hub.TryGetValue(r_EventType,
                        out ConcurrentDictionary<object, ConcurrentBag<object>>
                            r_Subscribers))
                {
                    if (r_Subscribers == null)
                    {
                        throw new Exception(FailedToGetSubscribersExceptionMessage);
                    }
                    if (r_Subscribers.ContainsKey(i_Sender))
                    {
                        if (!r_Subscribers.TryRemove(i_Sender, out ConcurrentBag<object> r_R))
                        {
                            throw new Exception(FailedToRemoveEventHandlerTaskFactories);
                        }
                    }
                    else
                    {
                        throw new Exception(FailedToGetEventHandlerTaskFactoriesExceptionMessage);
                    }
                }
                else
                {
                    throw new Exception(FailedToGetSubscribersExceptionMessage);
                }
            }
            else
            {
                Log(i_Sender, "UnSubscribers not found", r_EventType);
            }
        }

        private void Log(object i_Sender, string i_Message, Type i_EventType)
        {
        }

        /// <summary>
        /// Maps event type to subscriber key to a bag of handler factories stored as object.
        /// Subscribe only ever stores a Func&lt;Task&lt;TEvent&gt;, Task&gt; for the TEvent its key
        /// names, which the publish paths rely on when they cast.
        /// </summary>
        private readonly ConcurrentDictionary<Type, ConcurrentDictionary<object, ConcurrentBag<object>>> _hub
            = new ConcurrentDictionary<Type, ConcurrentDictionary<object, ConcurrentBag<object>>>();
    }
}
