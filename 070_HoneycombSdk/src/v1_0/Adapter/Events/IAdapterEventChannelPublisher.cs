namespace Honeycomb.Sdk.v1_0.Adapter.Events
{
    /// <summary>
    /// A publisher of events that is itself the event object its channels announce (it has an
    /// identity), as EventChannel requires of the publisher it is given.
    /// </summary>
    public interface IAdapterEventChannelPublisher : IEventObject, IEventChannelPublisher
    {
    }
}
