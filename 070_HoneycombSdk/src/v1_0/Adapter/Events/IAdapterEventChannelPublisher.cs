namespace Honeycomb.Sdk.v1_0.Adapter.Events
{
    /// <summary>
    /// A publisher of events that is known by an adapter identity.
    /// </summary>
    public interface IAdapterEventChannelPublisher : IAdapter, IEventChannelPublisher
    {
    }
}
