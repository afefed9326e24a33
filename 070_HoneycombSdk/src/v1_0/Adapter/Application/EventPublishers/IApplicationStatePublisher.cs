using Honeycomb.Sdk.v1_0.Adapter.Events;

namespace Honeycomb.Sdk.v1_0.Adapter.Application.EventPublishers
{
    /// <summary>
    /// Publishes the application state (execution payloads to run, runs that begin and end) on
    /// GlobalEventChannel&lt;IApplicationStatePublisher&gt;.
    /// </summary>
    public interface IApplicationStatePublisher : IEventChannelPublisher
    {
    }
}
