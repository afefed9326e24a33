/*
 * Extension helpers for event channels. Two pairs register begin and end broadcast actions on the
 * channel provider of every adapter that is a T1, taken either from a container or from any
 * adapter sequence. Two more build already finished tasks. Unlike GlobalEventChannel, the
 * registration helpers reach only the adapters present at the moment of the call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Events
{
    public static class EventChannelExtensions
    {
        /// <summary>
        /// OfType&lt;T1&gt; also matches adapters whose type derives from or implements T1, and
        /// each of them receives the same action instance.
        /// </summary>
        public static void RegisterBeginBroadcast<T1>
            (
                this IHoneycombContainer i_Container, 
                Action<IEventObject, IEventChannel> i_Action
            ) where T1 : IEventChannelPublisher
        {
            foreach (var r_Adapter in i_Container
                .Adapters.OfType<T1>())
            {
                r_Adapter.ChannelProvider.RegisterBeginBroadcast<T1>(i_Action);
            }
        }

        public static void RegisterEndBroadcast<T1>
            (
                this IHoneycombContainer i_Container, 
                Action<IEventObject, IEventChannel> i_Action
            ) where T1 : IEventChannelPublisher
        {
            foreach (var r_Adapter in i_Container
                .Adapters.OfType<T1>())
            {
                r_Adapter.ChannelProvider.RegisterEndBroadcast<T1>(i_Action);
            }
        }


        public static void RegisterBeginBroadcast<T1>
            (
                this IEnumerable<IAdapter> i_Adapters,
                Action<IEventObject, IEventChannel> i_Action
            ) where T1 : IEventChannelPublisher
        {
            foreach (var r_Adapter in i_Adapters.OfType<T1>())
            {
                r_Adapter
                    .ChannelProvider
                    .RegisterBeginBroadcast<T1>(i_Action);
            }
        }

        public static void RegisterEndBroadcast<T1>
            (
                this IEnumerable<IAdapter> i_Adapters,
                Action<IEventObject, IEventChannel> i_Action
            ) where T1 : IEventChannelPublisher
        {
            foreach (var r_Adapter in i_Adapters.OfType<T1>())
            {
                r_Adapter.ChannelProvider.RegisterEndBroadcast<T1>(i_Action);
            }
        }

        /// <summary>
        /// Wraps a value in an already completed task, useful for the Task&lt;TEvent&gt; argument
        /// that EventChannel's Publish and PublishAsync take, e.g. evt.AsTask().
        /// </summary>
        public static Task<T> AsTask<T>(
            this T i_Value
        )
        {
            var r_TaskCompletionSource
                = new TaskCompletionSource<T>();

            r_TaskCompletionSource.SetResult(i_Value);

            return r_TaskCompletionSource.Task;
        }

        /// <summary>
        /// Builds an already faulted task using the factory's creation options; EventChannel uses
        /// it to turn a handler's synchronous throw into a task.
        /// </summary>
        public static Task<TResult> FromException<TResult>(this TaskFactory i_Factory, Exception i_Exception)
        {
            var r_TaskCompletionSource = new TaskCompletionSource<TResult>(i_Factory.CreationOptions);
            r_TaskCompletionSource.SetException(i_Exception);
            return r_TaskCompletionSource.Task;
        }
    }
}
