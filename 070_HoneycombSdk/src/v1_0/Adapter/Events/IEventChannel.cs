/*
 * Channel contract for publishing event data supplied as a task, either as a fire-and-forget call
 * or as one that returns a task of tasks, and for subscribing handler factories that take such a
 * task and return a task. Subscriptions are removed per sender and event type, or all at once.
 */
using System;
using System.Threading.Tasks;

namespace Honeycomb.Sdk.v1_0.Adapter.Events
{
    public interface IEventChannel
    {
        #region Methods

        void Publish<TEvent>(object i_Sender, Task<TEvent> i_EventDataTask);
        Task<Task[]> PublishAsync<TEvent>(object i_Sender, Task<TEvent> i_EventDataTask);

        void Subscribe<TEvent>(object i_Sender, Func<Task<TEvent>, Task> i_EventHandlerTaskFactory);

        void Unsubscribe();
        void Unsubscribe<TEvent>(object i_Sender);

        Type GetChannelType();

        #endregion
    }
}
